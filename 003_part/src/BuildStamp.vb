Option Strict On


Public NotInheritable Class BuildStamp
  Private Shared strVersion As String
  Private Shared strProduct As String
  Private Shared intProductVersionLength As Integer
  Shared Sub New()
    ' Only the major and minor file version parts are used, so file version 3.2.x.x gives "v3.2".
    strVersion = "v" + ProductInfo.FileMajor().ToString + "." + ProductInfo.FileMinor().ToString
    strProduct = String.Empty
    intProductVersionLength = 12
  End Sub

  Public Shared Function Version() As String
    Return strVersion
  End Function
End Class
