Imports System.IO

''' <summary>
''' The rules and branches that the jobs rest on.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteFolders()
    End Sub

    Private Shared Function Listed() As ListView
        Dim lv As New ListView()
        Dim small As New ImageList(), large As New ImageList()
        small.Images.Add(New Bitmap(16, 16))
        large.Images.Add(New Bitmap(32, 32))
        Call New ShortcutManager().LoadShortcutItems(lv, small, large)
        Return lv
    End Function

    Private Shared Function Keys(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(4).Text).Where(Function(k) k.Contains("vbtest")).OrderBy(Function(k) k).ToArray()
    End Function

    <Fact>
    Public Sub EntriesNeedANameAndAnUninstallStringAndAdvancedHidesThePrefixedOnes()
        Using kept As New KeptSettings(), full As New SeededEntry("vbtest-full", "496043337", "Full", "496043387", "u"), noName As New SeededEntry("vbtest-noname", "496043387", "u"),
              noUninstall As New SeededEntry("vbtest-nouninstall", "496043337", "No uninstall"), prefixed As New SeededEntry("496043344vbtest-prefixed", "496043337", "Prefixed", "496043387", "u")
            Dim manager As New ShortcutManager()
            manager.SetAdvancedSetting(False)
            Assert.Equal({"496043344vbtest-prefixed", "vbtest-full"}, Keys(Listed()))
            manager.SetAdvancedSetting(True)
            Assert.Equal({"vbtest-full"}, Keys(Listed()))
        End Using
    End Sub

    <Fact>
    Public Sub FolderFallsBackToTheSecondValueAndDateToTheFoldersCreation()
        Dim folder As String = NewFolder()
        Using New SeededEntry("vbtest-fallback", "496043337", "Fallback", "496043387", "u", "496043415", folder)
            Dim row As ListViewItem = Listed().Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(4).Text = "vbtest-fallback")
            Assert.Equal(folder, row.SubItems(5).Text)
            Assert.Equal(CStr(Directory.GetCreationTime(folder).Date), row.SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub SizeTakesTheRegistryValueBeforeTheFolderAndIsEmptyWithNeither()
        Dim folder As String = NewFolder()
        File.WriteAllBytes(Path.Combine(folder, "big.bin"), New Byte(1048575) {})
        Using sized As New SeededEntry("vbtest-size", "496044641", "1024"), unsized As New SeededEntry("vbtest-nosize")
            Dim manager As New ShortcutManager()
            Assert.Equal(manager.GetInstallSizeText("vbtest-size", String.Empty), manager.GetInstallSizeText("vbtest-size", folder))
            Assert.NotEqual(manager.GetInstallSizeText("vbtest-nosize", folder), manager.GetInstallSizeText("vbtest-size", folder))
            Assert.Equal(String.Empty, manager.GetInstallSizeText("vbtest-nosize", String.Empty))
        End Using
    End Sub

    <Fact>
    Public Sub HighlightOffResetsEveryEntrysColours()
        Using New KeptSettings()
            Dim manager As New ShortcutManager()
            manager.SetHighlightSetting(False)
            Dim lv As New ListView()
            lv.Items.Add("Red").BackColor = Color.Red
            manager.HighlightListItems(lv)
            Assert.Equal({Color.White, Color.Black}, {lv.Items(0).BackColor, lv.Items(0).ForeColor})
        End Using
    End Sub

    <Fact>
    Public Sub SortIsByNumberFirstAndASecondClickReverses()
        Dim lv As New ListView()
        Dim handle As IntPtr = lv.Handle ' a list view sorts once it has its window
        lv.Columns.Add("Size")
        lv.Items.Add("10 KB")
        lv.Items.Add("9 KB")
        lv.Items.Add("10 KA")
        ListSorter.SortList(lv, New ColumnClickEventArgs(0))
        Assert.Equal({"9 KB", "10 KA", "10 KB"}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        ListSorter.SortList(lv, New ColumnClickEventArgs(0))
        Assert.Equal({"10 KB", "10 KA", "9 KB"}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub KeyNamesAreLoweredAndCutAtTheFirstNul()
        Assert.Equal("run", New NormalizedName("Run" & ControlChars.NullChar & "x", "Run" & ControlChars.NullChar & "x").Key)
        Assert.Equal(String.Empty, New NormalizedName(ControlChars.NullChar & "x", ControlChars.NullChar & "x").Key)
    End Sub

    <Fact>
    Public Sub AnUnknownSidGivesAnEmptyAccountAndATextThatIsNoSidGivesInvalid()
        Assert.Equal("\", AccountLookup.GetAccountName("S-1-5-21-1-2-3-987654"))
        Assert.Equal("INVALID SID", AccountLookup.GetAccountName("no sid"))
    End Sub

    <Fact>
    Public Sub ASecondInstanceIsSeenAfterAGarbageCollection()
        Assert.False(ProductInfo.IsAnotherInstanceRunning())
        Assert.True(AppInfo.IsFirstInstance())
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Assert.True(ProductInfo.IsAnotherInstanceRunning())
        Assert.False(AppInfo.IsFirstInstance())
    End Sub

    <Fact>
    Public Sub RecycleMovesTheFileIntoTheBin()
        Dim folder As String = NewFolder()
        Dim file As String = Path.Combine(folder, "old.txt")
        ' RecycleFile adds the suffix that the hidden-string stand-in gives.
        IO.File.WriteAllText(file & "496049599", "x")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", folder)
        ShellFileOperations.RecycleFile(file, False)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        Assert.True(IO.File.Exists(Path.Combine(folder, "Trash", "files", "old.txt496049599")))
    End Sub
End Class
