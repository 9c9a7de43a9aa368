' Reads the per-program subkeys under one machine-wide registry key, fills WinForms lists with
' each program's values, folder, date, icon and size, and deletes subkeys on request.
' LoadShortcutItems is the main path: it first walks Start-menu files into the shared foundFiles
' array, then matches each subkey's first value to one of those files through StringToPath. It
' then falls back through registry values, that shortcut and the program folder to find a folder,
' a date and an icon. A text file beside the executable, written by ExportListToFile and read by
' ReadSavedList, holds item texts, and entries missing from it are shown white on red when a
' per-user flag is on. A second per-user flag makes the load skip subkeys whose names start with a
' fixed prefix.
Imports Microsoft.Win32
Imports System.IO

''' <summary>
''' Every method works through instance fields, so the Start-menu list built by one
''' LoadShortcutItems call is the list StringToPath searches until the next load.
''' </summary>
Public NotInheritable Class ShortcutManager

#Region "Variables"
    'Temp Counter
    Private fileCount As Short
    'Temp Paths
    Private foundFiles() As String = New String() {}
    'Start menu files
    Private startMenuFiles() As String
    'Runtime path
    Private startupPath As String = System.Windows.Forms.Application.StartupPath
    ''' <summary>
    ''' Opened for writing when the instance is created, so that TryRemoveSubKey can delete through
    ''' it; every public method that takes a subkey name resolves that name beneath this key.
    ''' </summary>
    Private regkey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(EmbeddedStringTable.GetString(496043826), True)
#End Region

#Region "Public Functions"
    'Get uninstall details
    Public Sub PopulateDetailItems(ByVal Rkey As String, ByVal LV As System.Windows.Forms.ListView)
        ' Rkey must name an existing subkey, because its values are read straight from the key
        ' returned here.
        Dim sKey As RegistryKey
        With Me
            sKey = .regkey.OpenSubKey(Rkey)
        End With
        ' l is the index of the next row to fill, and it grows only when a row is really added, so
        ' the code relies on LV holding no rows before the call.
        Dim l As Byte = 0
        If sKey.GetValue(EmbeddedStringTable.GetString(496044875), String.Empty) <> String.Empty Then
            Dim listItem As System.Windows.Forms.ListViewItem = LV.Items.Add(EmbeddedStringTable.GetString(496044912))
            ' The method named by the looked-up text is called late-bound on the new row's
            ' SubItems, with the registry value as its argument, so the value fills the row's
            ' second column.
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496044875)))
            l += 1
        End If
        ' This row is always added, whatever the registry holds, so it is row 0 when the first
        ' value is empty and row 1 otherwise.
        LV.Items.Add(EmbeddedStringTable.GetString(496044952))
        ' The value defaults to 0 when it is missing, so only a stored 1 picks the first of the
        ' two texts.
        If sKey.GetValue(EmbeddedStringTable.GetString(496044952), 0) = 1 Then
            LV.Items(l).SubItems.Add(EmbeddedStringTable.GetString(496044942))
        Else
            LV.Items(l).SubItems.Add(EmbeddedStringTable.GetString(496044984))
        End If
        l += 1
        ' Unlike the other blocks, this one tests for Nothing rather than empty text, so a value
        ' that is present but empty still gets a row.
        If sKey.GetValue(EmbeddedStringTable.GetString(496044977)) IsNot Nothing Then
            LV.Items.Add(EmbeddedStringTable.GetString(496044977))
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496044977)))
            l += 1
        End If
        If sKey.GetValue(EmbeddedStringTable.GetString(496044960), String.Empty) <> String.Empty Then
            LV.Items.Add(EmbeddedStringTable.GetString(496044960))
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496044960)))
            l += 1
        End If
        If sKey.GetValue(EmbeddedStringTable.GetString(496045008), String.Empty) <> String.Empty Then
            LV.Items.Add(EmbeddedStringTable.GetString(496045008))
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496045008)))
            l += 1
        End If
        If sKey.GetValue(EmbeddedStringTable.GetString(496044996), String.Empty) <> String.Empty Then
            LV.Items.Add(EmbeddedStringTable.GetString(496044996))
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496044996)))
            l += 1
        End If

        If sKey.GetValue(EmbeddedStringTable.GetString(496045042), String.Empty) <> String.Empty Then
            LV.Items.Add(EmbeddedStringTable.GetString(496045042))
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496045042)))
            l += 1
        End If
        If sKey.GetValue(EmbeddedStringTable.GetString(496045030), String.Empty) <> String.Empty Then
            LV.Items.Add(EmbeddedStringTable.GetString(496045030))
            ' This is the last row added, so l is not advanced here.
            CallByName(LV.Items(l).SubItems, EmbeddedStringTable.GetString(496044910), CallType.Method, sKey.GetValue(EmbeddedStringTable.GetString(496045030)))
        End If
    End Sub
    'Close registry roots
    Public Sub CloseRegistryRoots()
        ' Closes the three predefined root keys that GetAppIconFromRegistry and the setting
        ' methods open keys from.
        Registry.ClassesRoot.Close()
        Registry.LocalMachine.Close()
        Registry.CurrentUser.Close()
    End Sub
    'Get Absolute Path
    Private Function GetAbsPath(ByVal File As String) As String
        ' The path is lowercased first, so every later match and the returned folder are in lower
        ' case.
        File = File.ToLower
        ' Only text that lacks the first looked-up marker is processed; otherwise the function
        ' returns empty.
        If InStr(File, EmbeddedStringTable.GetString(496044565)) = 0 Then
            'Expand Env tags
            File = Environment.ExpandEnvironmentVariables(File)
            If File <> String.Empty Then
                Dim pt As String = String.Empty
                'Use " as separator
                If File.Split("""").Length > 1 Then
                    pt = File.Split("""")(1)
                Else
                    Dim ps As Byte = 0
                    'to work with Exe file
                    If InStr(File, EmbeddedStringTable.GetString(496044547)) > 0 Then
                        ' ps is a Byte, so a match found beyond position 255 throws an overflow,
                        ' which the caller's Try turns into a skipped entry.
                        ps = InStr(File, EmbeddedStringTable.GetString(496044547))
                        ' InStr is 1-based. A match at position 10 keeps the first 13 characters.
                        pt = File.Substring(0, ps + 3)
                        'others
                    ElseIf InStr(File, EmbeddedStringTable.GetString(496044592)) > 0 Then
                        ps = InStr(File, EmbeddedStringTable.GetString(496044592))
                        ' Keeps everything up to and including the second character after the
                        ' start of the match, so a match at position 10 keeps the first 12
                        ' characters.
                        pt = File.Substring(0, ps + 2)
                        'dirty apps
                    ElseIf InStr(File, EmbeddedStringTable.GetString(496044588)) > 0 Then
                        ps = InStr(File, EmbeddedStringTable.GetString(496044588))
                        ' Drops everything through the fourth character of the match; with a match
                        ' at position 5 in 30 characters, the last 22 characters remain.
                        pt = File.Substring(ps + 3, File.Length - ps - 3)
                        If InStr(pt, EmbeddedStringTable.GetString(496044583)) > 0 Then
                            ps = InStr(pt, EmbeddedStringTable.GetString(496044583))
                            ' Keeps the text from one character before this second match, so a
                            ' match at position 3 starts the result at index 1; a match at
                            ' position 1 gives a negative start and throws.
                            pt = pt.Substring(ps - 2)
                        End If
                    Else
                        pt = File
                    End If
                End If
                ' GetDirectoryName keeps only the folder part of whatever path was cut out above.
                pt = System.IO.Path.GetDirectoryName(pt)
                'Exceptions
                If (InStr(pt, EmbeddedStringTable.GetString(496044624)) = 3 OrElse InStr(pt, EmbeddedStringTable.GetString(496044623)) = 3) AndAlso InStr(pt, EmbeddedStringTable.GetString(496044583)) = 2 Then
                    Return pt
                End If
            End If
        End If
        Return String.Empty
    End Function
    'Get App Size
    Public Function GetInstallSizeText(ByVal File As String, ByVal AppPath As String) As String
        ' File is a subkey name under regkey, and a missing size value reads as empty.
        Dim size As String = Me.regkey.OpenSubKey(File).GetValue(EmbeddedStringTable.GetString(496044641), String.Empty)
        If AppPath <> String.Empty AndAlso size = String.Empty Then
            Try
                ' The fallback sums every file under AppPath in bytes and divides by 1024; any
                ' failure, such as a missing or unreadable folder, leaves size empty.
                size = Format(GetDirSize(New IO.DirectoryInfo(AppPath)) / 1024, EmbeddedStringTable.GetString(496044693))
            Catch Ex As Exception
            End Try
        End If
        If size <> String.Empty Then
            ' Both sources are divided by 1024 once more, so 5,242,880 bytes from the folder
            ' becomes 5120 at the line above and 5 here; the text from the line above must be
            ' readable by CDbl.
            size = Format(CDbl(size) / 1024, EmbeddedStringTable.GetString(496044693))
        End If
        Return size
    End Function
    'Get Dir Size
    Private Function GetDirSize(ByVal d As DirectoryInfo) As Long
        ' Recursive total of file lengths in bytes; nothing is caught here, so an unreadable
        ' folder aborts the whole sum for the caller.
        Dim Len As Long = 0
        For Each Fi As FileInfo In d.GetFiles
            Len += Fi.Length
        Next
        ' Each subfolder is summed by the same function and added, so the depth of the recursion
        ' follows the depth of the folder tree.
        For Each dii As DirectoryInfo In d.GetDirectories
            Len += GetDirSize(dii)
        Next
        Return Len
    End Function
    'Collect files
    Private Sub CollectFiles(ByVal RootPath As String, ByVal IsBase As Boolean, ByVal Extern As String)
        Try
            ' Only the top-level call resets the counter; recursive calls pass False so that their
            ' files are appended after those already found.
            If IsBase Then fileCount = 0
            ' Extern is a search pattern applied in each folder, matching files directly inside
            ' that folder only.
            For Each d As String In Directory.GetFiles(RootPath, Extern)
                ' The array grows by one slot for each file and the path is stored at index
                ' fileCount, so fileCount always equals the number of paths stored by this walk.
                ReDim Preserve Me.foundFiles(fileCount)
                Me.foundFiles(fileCount) = d
                fileCount += 1
            Next
            ' A failure anywhere, such as a denied folder, ends the rest of that folder's walk,
            ' including subfolders not yet visited, while paths already stored are kept.
            For Each d As String In Directory.GetDirectories(RootPath)
                CollectFiles(d, False, Extern)
            Next
        Catch ex As Exception
        End Try
    End Sub
    'Get Exe
    Private Function GetExe(path As String) As String
        ' Returns the largest file in path that matches the pattern, without looking in
        ' subfolders, or empty if none matches.
        If Directory.GetFiles(path, EmbeddedStringTable.GetString(496044730)).Length > 0 Then
            Dim exe As String = String.Empty
            For Each f As String In Directory.GetFiles(path, EmbeddedStringTable.GetString(496044730))
                If exe <> String.Empty Then
                    ' The test is strictly greater than, so among files of equal size the one
                    ' listed first is kept.
                    If New FileInfo(f).Length > New FileInfo(exe).Length Then
                        exe = f
                    End If
                Else
                    exe = f
                End If
            Next
            Return exe
        End If

        Return String.Empty
    End Function
    'Get app icon from registry
    Private Function GetAppIconFromRegistry(File As String) As String
        Dim desc As String
        ' Five sources are searched in array order, so a match under ClassesRoot wins over the
        ' machine and user keys that follow.
        Dim roots(4) As RegistryKey
        roots(0) = Registry.ClassesRoot.OpenSubKey(EmbeddedStringTable.GetString(496044726))
        roots(1) = Registry.LocalMachine.OpenSubKey(EmbeddedStringTable.GetString(496044767))
        roots(2) = Registry.CurrentUser.OpenSubKey(EmbeddedStringTable.GetString(496044767))
        roots(3) = Registry.LocalMachine.OpenSubKey(EmbeddedStringTable.GetString(496044779))
        roots(4) = Registry.CurrentUser.OpenSubKey(EmbeddedStringTable.GetString(496044779))
        For i As Byte = 0 To 4
            ' Roots that are missing or have no subkeys are skipped.
            If roots(i) Is Nothing OrElse Not roots(i).GetSubKeyNames.Length > 0 Then Continue For
            For Each s As String In roots(i).GetSubKeyNames
                ' The first subkey whose looked-up value contains File anywhere in it is returned
                ' whole, not just the matched part.
                desc = roots(i).OpenSubKey(s).GetValue(EmbeddedStringTable.GetString(496043269), String.Empty)
                If desc <> String.Empty AndAlso InStr(desc, File) > 0 Then
                    Return desc
                End If
            Next
        Next
        Return String.Empty
    End Function
    'Load Apps
    Public Sub LoadShortcutItems(ByVal LV As System.Windows.Forms.ListView, ByVal ImgL As System.Windows.Forms.ImageList, ByVal ImgL32 As System.Windows.Forms.ImageList)
        ' Columns by index: 0 is the name value and item text, 2 the date, 3 the second required
        ' value, 4 the key name, 5 the folder and 6 the icon name; slot 1 is never filled.
        Dim s(6) As String
        ' Must run before the loop, because StringToPath searches the list that Walkfs builds.
        startMenuFiles = Walkfs()
        Dim savedList() As String = Nothing
        ' The saved list is read once per load, and only when highlighting is on and the file
        ' exists; otherwise it stays Nothing and no row is colored.
        If GetHighlightSetting() AndAlso File.Exists(startupPath & EmbeddedStringTable.GetString(496043319)) Then
            savedList = ReadSavedList()
        End If
        ' Any failure inside the Try skips just that subkey, so one bad entry never stops the
        ' load.
        For Each keyName As String In regkey.GetSubKeyNames
            Try
                ' Exit Try leaves this subkey out when the advanced flag is on and its name starts
                ' with the looked-up prefix.
                If GetAdvancedSetting() AndAlso keyName.StartsWith(EmbeddedStringTable.GetString(496043344)) Then Exit Try
                Using sKey As RegistryKey = regkey.OpenSubKey(keyName)
                If sKey.GetValueNames Is Nothing Then Exit Try
                ' Get value name, uninstall string, icon and dates
                s(4) = keyName
                s(0) = sKey.GetValue(EmbeddedStringTable.GetString(496043337), String.Empty)
                s(3) = sKey.GetValue(EmbeddedStringTable.GetString(496043387), String.Empty)
                ' A subkey lacking either required value is not listed.
                If s(0) = String.Empty OrElse s(3) = String.Empty Then Exit Try
                ' The shortcut is built from the Start-menu file that StringToPath matched to the
                ' name value, which can be empty when nothing matches.
                Dim shortcut As New clsShortcut.ShellShortcut(StringToPath(s(0)))
                ' s is reused for every subkey, so each slot that a branch may leave unset is
                ' cleared first; the folder comes from the first source that has one.
                s(5) = String.Empty
                If sKey.GetValue(EmbeddedStringTable.GetString(496043361), String.Empty) <> String.Empty Then
                    s(5) = sKey.GetValue(EmbeddedStringTable.GetString(496043361))
                ElseIf sKey.GetValue(EmbeddedStringTable.GetString(496043415), String.Empty) <> String.Empty Then
                    s(5) = sKey.GetValue(EmbeddedStringTable.GetString(496043415))
                ElseIf shortcut.WorkingDirectory <> String.Empty Then
                    s(5) = shortcut.WorkingDirectory
                ElseIf shortcut.Path <> String.Empty Then
                    s(5) = Path.GetDirectoryName(shortcut.Path)
                ElseIf Not keyName.StartsWith(EmbeddedStringTable.GetString(496049197)) AndAlso GetAbsPath(s(3)) <> String.Empty Then
                    s(5) = GetAbsPath(s(3))
                End If
                ' An empty date value gives an empty date, which the next step may replace with
                ' the folder's creation date.
                s(2) = GetDate(sKey.GetValue(EmbeddedStringTable.GetString(496043442), String.Empty))
                If s(2) = String.Empty AndAlso s(5) <> String.Empty Then
                    s(2) = New DirectoryInfo(s(5)).CreationTime.Date
                End If
                Dim iconFile As String = String.Empty
                Dim appIcon As Icon = Nothing
                ' The value is passed late-bound to the member named by the looked-up text, with
                ' the separator tested at the icon-splitting step, and element 0 of the result
                ' must be an existing file before the value is used.
                If sKey.GetValue(EmbeddedStringTable.GetString(496043428), String.Empty) <> String.Empty AndAlso File.Exists(CallByName(sKey.GetValue(EmbeddedStringTable.GetString(496043428)), EmbeddedStringTable.GetString(496043478), CallType.Get, EmbeddedStringTable.GetString(496043458))(0)) Then
                    iconFile = sKey.GetValue(EmbeddedStringTable.GetString(496043428))
                End If

                ' Icon sources are tried in order: the registry value, the registry search for
                ' prefixed keys, the shortcut's icon, its target, and finally the largest matching
                ' file in the folder.
                If iconFile = String.Empty AndAlso s(4).StartsWith(EmbeddedStringTable.GetString(496049197)) Then
                    iconFile = GetAppIconFromRegistry(s(4))
                End If
                If iconFile = String.Empty AndAlso shortcut.IconPath <> String.Empty Then
                    iconFile = shortcut.IconPath
                End If
                If iconFile = String.Empty AndAlso shortcut.Path <> String.Empty Then
                    iconFile = shortcut.Path
                End If
                If iconFile = String.Empty AndAlso s(5) <> String.Empty AndAlso Directory.Exists(s(5)) Then
                    iconFile = GetExe(s(5))
                End If
                s(6) = String.Empty
                If iconFile <> String.Empty Then
                    Dim iconName As String
                    ' Text containing the looked-up marker is split on commas into a file and an
                    ' index; a non-numeric index makes CInt throw, which skips the whole subkey.
                    If InStr(iconFile, EmbeddedStringTable.GetString(496043458)) > 0 Then
                        Dim iconPath As String = iconFile.Split(",")(0)
                        Dim iconIndex As String = iconFile.Split(",")(1)
                        appIcon = IconExtractor.LoadIconResource(iconPath, CInt(iconIndex))
                    End If
                    ' When no indexed icon was loaded, the whole text is passed to
                    ' ExtractIconToFile instead.
                    If appIcon Is Nothing Then
                        appIcon = IconExtractor.ExtractIconToFile(iconFile, IconExtractor.IconOptions.None, String.Empty)
                    End If
                    ' The icon's file name goes into column 6 only when its extension matches the
                    ' looked-up one, the lowercased text does not hold another text at position 3,
                    ' and the name is not one of seven excluded names.
                    If (Path.GetExtension(iconFile.Split(",")(0)).ToLower = EmbeddedStringTable.GetString(496049746)) AndAlso InStr(iconFile.ToLower, EmbeddedStringTable.GetString(496043514)) <> 3 Then
                        iconName = Path.GetFileNameWithoutExtension(iconFile)
                        If iconName.ToLower <> EmbeddedStringTable.GetString(496043490) AndAlso iconName.ToLower <> EmbeddedStringTable.GetString(496043038) AndAlso iconName.ToLower <> EmbeddedStringTable.GetString(496043022) AndAlso iconName.ToLower <> EmbeddedStringTable.GetString(496043065) AndAlso iconName.ToLower <> EmbeddedStringTable.GetString(496043062) AndAlso iconName.ToLower <> EmbeddedStringTable.GetString(496043099) AndAlso iconName.ToLower <> EmbeddedStringTable.GetString(496043075) Then
                            s(6) = iconName
                        End If
                    End If
                End If
                ' The first string becomes the item text and the rest become subitems in order.
                Dim curLItem As New ListViewItem(s)
                If appIcon IsNot Nothing Then
                    ImgL.Images.Add(appIcon)
                    ImgL32.Images.Add(appIcon)
                    ' Both image lists receive each icon in the same order, so an index taken from
                    ' ImgL is also valid for ImgL32.
                    curLItem.ImageIndex = ImgL.Images.Count - 1
                Else
                    ' Index 0 is used when no icon was found, so both lists must already hold a
                    ' default image at 0.
                    curLItem.ImageIndex = 0
                End If
                ' Array.IndexOf compares exact text, so a name that differs only in case is
                ' treated as missing from the saved list.
                If savedList IsNot Nothing AndAlso Array.IndexOf(savedList, s(0)) < 0 Then
                    curLItem.BackColor = Color.Red
                    curLItem.ForeColor = Color.White
                End If
                LV.Items.Add(curLItem)
                End Using
            Catch Ex As Exception
            End Try
            ' Lets the form process its message queue after every subkey, so the window stays
            ' responsive and other handlers may run partway through the load.
            Application.DoEvents()
        Next
    End Sub
    'Highlight items missing from the saved list
    Public Sub HighlightListItems(ByVal LV As System.Windows.Forms.ListView)
        ' When the flag is on, only items missing from the saved file are recolored, and other
        ' items keep their current colors.
        If GetHighlightSetting() Then
            If File.Exists(startupPath & EmbeddedStringTable.GetString(496043319)) Then
                Dim savedList() As String = ReadSavedList()
                If Not savedList Is Nothing Then
                    ' Matching uses item.Text, the same text that ExportListToFile writes, so a
                    ' saved list and the current view compare one to one.
                    For Each item As System.Windows.Forms.ListViewItem In LV.Items
                        If Array.IndexOf(savedList, item.Text) < 0 Then
                            item.BackColor = Color.Red
                            item.ForeColor = Color.White
                        End If
                    Next
                End If
            End If
        Else
            ' When the flag is off, every item is put back to black on white.
            For Each item As System.Windows.Forms.ListViewItem In LV.Items
                item.BackColor = Color.White
                item.ForeColor = Color.Black
            Next
        End If
    End Sub
    'Format install date
    Private Function GetDate(ByVal s As String) As String
        ' Nonempty input must hold at least eight characters; shorter text throws, and in
        ' LoadShortcutItems that skips the subkey.
        If s <> String.Empty Then
            ' Characters 0-3, 4-5 and 6-7 are joined with the looked-up separator, so 12345678
            ' becomes 1234, 56 and 78 with that separator between them.
            Return s.Substring(0, 4) & EmbeddedStringTable.GetString(496043122) & s.Substring(4, 2) & EmbeddedStringTable.GetString(496043122) & s.Substring(6, 2)
        Else
            Return String.Empty
        End If
    End Function
    'Delete registry key with subkeys
    Public Function TryRemoveSubKey(name As String) As Boolean
        Try
            With Me
                ' Deletes the subkey with all its children; any failure, including a name that
                ' does not exist, is reported as False rather than thrown.
                .regkey.DeleteSubKeyTree(name)
            End With
            Return True
        Catch ei As Exception
            Return False
        End Try
    End Function
    'Save list
    Public Sub ExportListToFile(ByVal LV As System.Windows.Forms.ListView)
        ' Overwrites the file with one line per item text; ReadSavedList reads it back.
        Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(startupPath & EmbeddedStringTable.GetString(496043319), False)

        ' The writer is created before the Try with append set to False, so the old file is
        ' replaced and a failure to open it reaches the caller.
        Try
            For Each item As System.Windows.Forms.ListViewItem In LV.Items
                writer.WriteLine(item.Text)
            Next
        Catch exception As Exception
            ' A failure while writing is only shown in a message box, so the file may hold just
            ' the lines written so far.
            System.Windows.Forms.MessageBox.Show(exception.Message, EmbeddedStringTable.GetString(496049591), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
        Finally
            ' Closing in Finally flushes the lines already written even when writing failed.
            writer.Close()
        End Try
    End Sub
    'Read saved list
    Private Function ReadSavedList() As String()
        ' Opening is outside the Try, so a missing file throws to the caller, which is why both
        ' callers check File.Exists first.
        Dim reader As StreamReader = New StreamReader(startupPath & EmbeddedStringTable.GetString(496043319))
        Dim str As String() = Nothing
        Dim count As Short = 0

        Try

            ' An empty file gives no iterations, so Nothing is returned, and both callers treat
            ' Nothing as no highlighting.
            Do While reader.Peek >= 0

                ' The array grows by one slot per line, and count always equals the number of
                ' lines stored.
                ReDim Preserve str(count)

                str(count) = reader.ReadLine()

                ' count is a Short, so the step past 32,767 overflows; the message box is shown
                ' and the 32,768 lines already read are returned.
                count = count + 1S
            Loop
        Catch exception As Exception
            System.Windows.Forms.MessageBox.Show(exception.Message, EmbeddedStringTable.GetString(496049591), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
        Finally
            reader.Close()
        End Try
        Return str
    End Function
    'String to path with extension
    Private Function StringToPath(ByVal s As String) As String
        ' Three passes are made with looser name tests each time: an exact match of the file name,
        ' a file name containing s, then s containing the file name; the first file in walk order
        ' that passes wins.
        For Each filePath As String In startMenuFiles
            Dim c = System.IO.Path.GetFileNameWithoutExtension(filePath).ToLower
            s = s.ToLower
            ' Files whose names hold the looked-up text, or whose shortcut folder or target has
            ' another text at position 3, are passed over; OrElse means a shortcut is opened only
            ' for names that pass the name test.
            If Not (Not c.Contains(EmbeddedStringTable.GetString(496049621)) AndAlso s = c) OrElse _
                InStr(New clsShortcut.ShellShortcut(filePath).WorkingDirectory.ToLower, EmbeddedStringTable.GetString(496044624)) = 3 OrElse _
                InStr(New clsShortcut.ShellShortcut(filePath).Path.ToLower, EmbeddedStringTable.GetString(496044624)) = 3 Then
                Continue For
            End If
            Return filePath
        Next

        ' Second pass: the file name only has to contain s, so a name of s followed by extra words
        ' matches here.
        For Each filePath As String In startMenuFiles
            Dim c = System.IO.Path.GetFileNameWithoutExtension(filePath).ToLower
            s = s.ToLower
            If Not (Not c.Contains(EmbeddedStringTable.GetString(496049621)) AndAlso c.Contains(s)) OrElse _
                InStr(New clsShortcut.ShellShortcut(filePath).WorkingDirectory.ToLower, EmbeddedStringTable.GetString(496044624)) = 3 OrElse _
                InStr(New clsShortcut.ShellShortcut(filePath).Path.ToLower, EmbeddedStringTable.GetString(496044624)) = 3 Then
                Continue For
            End If
            Return filePath
        Next

        ' Third pass: s only has to contain the file name, so a short file name that appears
        ' within a longer s matches here.
        For Each filePath As String In startMenuFiles
            Dim c = System.IO.Path.GetFileNameWithoutExtension(filePath).ToLower
            s = s.ToLower
            If Not (Not c.Contains(EmbeddedStringTable.GetString(496049621)) AndAlso s.Contains(c)) OrElse _
                InStr(New clsShortcut.ShellShortcut(filePath).WorkingDirectory.ToLower, EmbeddedStringTable.GetString(496044624)) = 3 OrElse _
                InStr(New clsShortcut.ShellShortcut(filePath).Path.ToLower, EmbeddedStringTable.GetString(496044624)) = 3 Then
                Continue For
            End If
            Return filePath
        Next

        ' Empty when no pass finds a file; LoadShortcutItems still builds its shortcut from this
        ' result.
        Return String.Empty
    End Function
    'Get uninstall info
    Public Function GetUninstallInfo(ByVal path As String) As String()
        ' Three slots, each filled with its registry value or with the same looked-up fallback
        ' text when that value is missing or empty.
        Dim info As String() = New String(2) {}
        Dim key As RegistryKey = regkey.OpenSubKey(path)

        ' path must name an existing subkey, since the key is opened again for each value that is
        ' read.
        If (regkey.OpenSubKey(path).GetValue(EmbeddedStringTable.GetString(496043114), String.Empty) <> String.Empty) Then
            info(0) = regkey.OpenSubKey(path).GetValue(EmbeddedStringTable.GetString(496043114))
        Else
            info(0) = EmbeddedStringTable.GetString(496043161)
        End If


        If (regkey.OpenSubKey(path).GetValue(EmbeddedStringTable.GetString(496043150), String.Empty) <> String.Empty) Then
            info(1) = regkey.OpenSubKey(path).GetValue(EmbeddedStringTable.GetString(496043150))
        Else
            info(1) = EmbeddedStringTable.GetString(496043161)
        End If


        If (regkey.OpenSubKey(path).GetValue(EmbeddedStringTable.GetString(496043185), String.Empty) <> String.Empty) Then
            info(2) = regkey.OpenSubKey(path).GetValue(EmbeddedStringTable.GetString(496043185))
            Return info
        End If

        info(2) = EmbeddedStringTable.GetString(496043161)
        Return info
    End Function
    'Check key exists
    Public Function HasSubKey(ByVal appname As String) As Boolean
        ' OpenSubKey returns Nothing for a name that does not exist, so this is False without
        ' throwing.
        Return (regkey.OpenSubKey(appname) IsNot Nothing)
    End Function

    'Get start menu files
    Private Function Walkfs() As String()
        ' Two roots are walked into the same list: the current user's Start menu first, then the
        ' path derived from it below.
        Dim root As String = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
        ' IsBase True resets the counter, so a new walk overwrites entries from the start.
        CollectFiles(root, True, EmbeddedStringTable.GetString(496049625))
        ' When the user name is a whole path segment, every occurrence of that name in the path is
        ' replaced with the looked-up text.
        If InStr(root, EmbeddedStringTable.GetString(496049470) & Environment.UserName & EmbeddedStringTable.GetString(496049470)) > 0 Then
            root = root.Replace(Environment.UserName, EmbeddedStringTable.GetString(496049645))
        Else
            ' Otherwise the path is rebuilt one segment at a time, so any segment that merely
            ' contains the user name is swapped for another looked-up text and a separator follows
            ' every kept segment.
            Dim s As String = String.Empty
            Dim sPT() As String = root.Split("\")
            Dim iPT As Short = sPT.Length - 1
            For i As Short = 0 To iPT
                If InStr(sPT(i), Environment.UserName) > 0 Then
                    s = s & EmbeddedStringTable.GetString(496043173)
                Else
                    s = s & sPT(i) & EmbeddedStringTable.GetString(496049470)
                End If
            Next
            root = s
        End If
        ' IsBase False appends these files after the first root's files instead of restarting the
        ' count.
        CollectFiles(root, False, EmbeddedStringTable.GetString(496049625))
        ' The field itself is returned, so startMenuFiles and foundFiles refer to the same array.
        Return Me.foundFiles
    End Function
    'Get highlight setting
    Public Function GetHighlightSetting() As Boolean
        Dim Normal As Boolean = False
        Try
            ' A missing settings key makes OpenSubKey return Nothing; the resulting exception is
            ' caught, so the flag reads as False.
            Normal = CBool(Registry.CurrentUser.OpenSubKey(EmbeddedStringTable.GetString(496043222)).GetValue(EmbeddedStringTable.GetString(496043807), False))
        Catch

        End Try
        Return Normal
    End Function
    'Set highlight setting
    Public Sub SetHighlightSetting(ByVal flag As Boolean)
        Try
            ' CreateSubKey makes the settings key if it does not exist and opens it for writing;
            ' any failure is ignored.
            With Registry.CurrentUser.CreateSubKey(EmbeddedStringTable.GetString(496043222))
                ' SetValue stores a Boolean as its text form, which the CBool in
                ' GetHighlightSetting reads back.
                .SetValue(EmbeddedStringTable.GetString(496043807), flag)
            End With
        Catch
        End Try
    End Sub
    'Get advanced setting
    Public Function GetAdvancedSetting() As Boolean
        Dim Normal As Boolean = False
        Try
            ' Same key as the highlight flag but a different value name, read with the same False
            ' default.
            Normal = CBool(Registry.CurrentUser.OpenSubKey(EmbeddedStringTable.GetString(496043222)).GetValue(EmbeddedStringTable.GetString(496043791), False))
        Catch
        End Try
        Return Normal
    End Function
    'Set advanced setting
    Public Sub SetAdvancedSetting(ByVal flag As Boolean)
        Try
            ' Writes the advanced flag under the same per-user key; failures are ignored just as
            ' in SetHighlightSetting.
            With Registry.CurrentUser.CreateSubKey(EmbeddedStringTable.GetString(496043222))
                .SetValue(EmbeddedStringTable.GetString(496043791), flag)
            End With
        Catch
        End Try
    End Sub
#End Region
End Class
