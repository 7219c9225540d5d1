using System.IO;
using System.Linq;
using Telerik.WebControls;
using Xunit;

public class SpellCheckTests
{
    [Fact]
    public void MisspeltWordGetsCorrectionFromDictionary()
    {
        string folder = Path.Combine(Path.GetTempPath(), "radspell-" + System.Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        // Words grouped by length, each group in character order, as the dictionary expects.
        File.WriteAllLines(Path.Combine(folder, "en-US.tdf"), new[] { "in", "on", "cat", "dog", "sat", "the", "house", "mouse" });

        RadSpell spell = new RadSpell { DictionaryPath = folder, DictionaryLanguage = "en-US" };
        SpellCheckError[] errors = spell.CheckText("<p>The dog <b>sat</b> in the hous</p>");

        SpellCheckError error = Assert.Single(errors);
        Assert.Equal("hous", error.Word);
        Assert.Equal(29, error.Offset);
        Assert.Contains("house", error.Suggestions);
    }
}
