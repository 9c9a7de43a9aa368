''' <summary>
''' Resource accessor shell created by the strongly typed resource builder; it keeps a shared
''' ResourceManager and culture, and its constructor is Friend.
''' </summary>
<System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
Friend NotInheritable Class LocalizedStrings

  Private Shared resourceMan As System.Resources.ResourceManager

  Private Shared resourceCulture As System.Globalization.CultureInfo

  <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
  Friend Sub New()
    MyBase.New()
  End Sub

End Class
