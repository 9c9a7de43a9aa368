Imports System.Reflection

''' <summary>
''' Reaches the private controls and methods of the forms under test and pumps their messages.
''' </summary>
Friend Module Helpers
    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Any).GetValue(target)
    End Function

    Public Sub CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object())
        target.GetType().GetMethod(name, Any).Invoke(target, args)
    End Sub

    Public Sub Click(ByVal target As Object, ByVal handler As String)
        CallPrivate(target, handler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Pumps the window messages until the condition holds, for ten seconds at most.
    ''' </summary>
    Public Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim limit As DateTime = DateTime.Now.AddSeconds(10)
        Do Until condition() OrElse DateTime.Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private ReadOnly Folders As New List(Of String)

    Public Function NewFolder() As String
        Folders.Add(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "vbtests-" & Guid.NewGuid().ToString("N"))).FullName)
        Return Folders.Last()
    End Function

    ''' <summary>
    ''' Removes the folders that NewFolder made; each test class calls it on Dispose.
    ''' </summary>
    Public Sub DeleteFolders()
        Folders.ForEach(Sub(f) IO.Directory.Delete(f, True))
        Folders.Clear()
    End Sub

    Public Function FindRow(ByVal form As MainForm, ByVal key As String) As ListViewItem
        Return form.ResultsListView.Items.Cast(Of ListViewItem)().SingleOrDefault(Function(r) r.SubItems(4).Text = key)
    End Function
End Module

''' <summary>
''' An entry under ShortcutManager's key (named as the hidden-string stand-in gives it), made from
''' value name / value pairs; Dispose removes it, and the key too when this made it.
''' </summary>
Friend NotInheritable Class SeededEntry
    Implements IDisposable
    Public Const Root As String = "496043826"
    Private ReadOnly Name As String
    Private ReadOnly MadeRoot As Boolean = Registry.LocalMachine.OpenSubKey(Root) Is Nothing

    Public Sub New(ByVal name As String, ByVal ParamArray values As String())
        Me.Name = name
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(Root & "\" & name)
            For i As Integer = 0 To values.Length - 1 Step 2
                key.SetValue(values(i), values(i + 1))
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(Root & "\" & Name, False)
        If MadeRoot AndAlso Registry.LocalMachine.OpenSubKey(Root).SubKeyCount = 0 Then Registry.LocalMachine.DeleteSubKey(Root)
    End Sub
End Class

''' <summary>
''' Keeps the two HKCU settings and the saved list of ShortcutManager, and puts them back on Dispose.
''' </summary>
Friend NotInheritable Class KeptSettings
    Implements IDisposable
    Private Const Key As String = "496043222"
    Private ReadOnly Names As String() = {"496043807", "496043791"}
    Private ReadOnly Values As Object() = Names.Select(Function(n) Registry.GetValue("HKEY_CURRENT_USER\" & Key, n, Nothing)).ToArray()
    Public Shared ReadOnly SavedList As String = Application.StartupPath & "496043319"
    Private ReadOnly List As Byte() = If(IO.File.Exists(SavedList), IO.File.ReadAllBytes(SavedList), Nothing)

    Private ReadOnly HadKey As Boolean = Registry.CurrentUser.OpenSubKey(Key) IsNot Nothing

    Public Sub Dispose() Implements IDisposable.Dispose
        Using settings As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
            For i As Integer = 0 To Names.Length - 1
                If Values(i) Is Nothing Then settings.DeleteValue(Names(i), False) Else settings.SetValue(Names(i), Values(i))
            Next
        End Using
        If Not HadKey Then Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        If List Is Nothing Then IO.File.Delete(SavedList) Else IO.File.WriteAllBytes(SavedList, List)
    End Sub
End Class

''' <summary>
''' Answers every message box that shows while it lives with one answer, keeping their texts, and
''' hands every other modal window to Other.
''' </summary>
Friend NotInheritable Class Answerer
    Implements IDisposable
    Private ReadOnly Answer As DialogResult
    Private ReadOnly Timer As New Timer With {.Interval = 50}
    Private ReadOnly Seen As New HashSet(Of Form)
    Public ReadOnly Texts As New List(Of String)
    Public Other As Action(Of Form)

    Public Sub New(ByVal answer As DialogResult)
        Me.Answer = answer
        AddHandler Timer.Tick, AddressOf Tick
        Timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not form.Modal OrElse Not form.Visible OrElse Not Seen.Add(form) Then Continue For
            If form.GetType().Name = "MessageBoxForm" Then
                Texts.Add(CStr(GetField(form, "msgbox_text")))
                form.DialogResult = Answer
            ElseIf Other IsNot Nothing Then
                Other(form)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class
