/// <summary>
/// Holds constant strings: a resource base name, plus assembly-qualified names of design-time types
/// and assemblies that share one version, culture and key-token suffix.
/// </summary>
internal class AssemblyRef {
    public const string BaseResourceName = "Infragistics.WebUI.WebSchedule.strings";
    private const string AssemblyVersionString = "Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
    public const string Design = "Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
    /// <summary>
    /// The type name comes first, then the full assembly display name, which is the
    /// assembly-qualified form that Type.GetType resolves.
    /// </summary>
    public const string Designer = "Infragistics.WebUI.WebSchedule.Design.WebDateChooserDesigner, Infragistics.WebUI.WebDateChooser.v5.3.Design, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
    public const string DesignerAssembly = "Infragistics.WebUI.WebDateChooser.v5.3.Design, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
    public const string StyleEditor = "Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
}
