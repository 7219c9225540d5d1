using System.IO;
using Telerik.WebControls;
using Xunit;

public class LongestLengthTests
{
    [Fact]
    public void WordsOfTheLongestLengthAreSuggested()
    {
        string folder = Path.Combine(Path.GetTempPath(), "radspell-" + System.Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        // "world" is the second word of the longest length, 5.
        File.WriteAllLines(Path.Combine(folder, "en-US.tdf"), new[] { "the", "hello", "world" });

        SpellCheckError error = Assert.Single(new RadSpell { DictionaryPath = folder }.CheckText("the wrld"));
        Assert.Equal(new[] { "world" }, error.Suggestions);
        Directory.Delete(folder, true);
    }
}
