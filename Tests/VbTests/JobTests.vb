Imports System.IO

''' <summary>
''' One test a job of the program, through its own code. Texts, keys and value names made from a
''' hidden string are the numbers that the EmbeddedStringTable stand-in gives.
''' </summary>
Public Class JobTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteFolders()
    End Sub

    <Fact>
    Public Sub Job1_StartListsTheEntriesAndTheWorkerFillsTheirSizes()
        Dim folder As String = NewFolder()
        File.WriteAllBytes(Path.Combine(folder, "data.bin"), New Byte(4095) {})
        Using New SeededEntry("vbtest-start", "496043337", "Start Entry", "496043387", "uninstall", "496043361", folder, "496043442", "20240115")
            Using form As New MainForm()
                form.Show()
                WaitUntil(Function() Not CBool(GetField(form, "Working")))
                Dim row As ListViewItem = FindRow(form, "vbtest-start")
                Assert.Equal("Start Entry", row.Text)
                Assert.NotEqual(String.Empty, row.SubItems(1).Text)
                Assert.Equal("2024" & "496043122" & "01" & "496043122" & "15", row.SubItems(2).Text)
                Assert.Equal(folder, row.SubItems(5).Text)
                Assert.Equal(0, row.ImageIndex)
                Dim entries As EntryList = CType(GetField(form, "Context"), MainContext).Entries
                Assert.Contains(entries.Cast(Of NormalizedName)(), Function(n) n.Original = "vbtest-start")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Job2_DetailsShowTheSelectedEntry()
        Using New SeededEntry("vbtest-details", "496043337", "Details Entry", "496043387", "uninstall", "496043114", "http://example.org/help", "496044952", "1")
            Using form As New MainForm(), answerer As New Answerer(DialogResult.OK)
                form.Show()
                FindRow(form, "vbtest-details").Selected = True
                Dim seen As New List(Of Object)
                answerer.Other = Sub(details)
                                     Dim values As ListView = GetField(details, "ListView1")
                                     seen.AddRange({GetField(details, "Method_CB").Items.Count, GetField(details, "Method_CB").Text, GetField(details, "PreviewIcon_Label").ImageList,
                                                    GetField(details, "LinkLabel1").Text, GetField(details, "LinkLabel2").Text, values.Items(0).Text, values.Items(0).SubItems(1).Text})
                                     details.Close()
                                 End Sub
                Click(form, "Details_Click")
                Assert.Equal(New Object() {form.ResultsListView.Items.Count, "Details Entry", form.LargeImageList, "http://example.org/help", "496043161", "496044952", "496044942"}, seen)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Job3_NewEntriesAreHighlightedAgainstTheSavedListAndTheSettingsAreKept()
        Using New KeptSettings()
            Dim manager As New ShortcutManager()
            manager.SetHighlightSetting(True)
            manager.SetAdvancedSetting(True)
            Assert.True(New ShortcutManager().GetHighlightSetting())
            Assert.True(New ShortcutManager().GetAdvancedSetting())
            Dim lv As New ListView()
            lv.Items.Add("Known")
            manager.ExportListToFile(lv)
            lv.Items.Add("New")
            manager.HighlightListItems(lv)
            Assert.Equal({False, True}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.BackColor = Color.Red))
        End Using
    End Sub

    <Fact>
    Public Sub Job4_RemoveDeletesTheSelectedEntrysKey()
        Using New SeededEntry("vbtest-remove", "496043337", "Remove Entry", "496043387", "uninstall")
            Using form As New MainForm(), answerer As New Answerer(DialogResult.Yes)
                form.Show()
                FindRow(form, "vbtest-remove").Selected = True
                Click(form, "RemoveKey_Click")
                Assert.Null(Registry.LocalMachine.OpenSubKey(SeededEntry.Root & "\vbtest-remove"))
                Assert.Null(FindRow(form, "vbtest-remove"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Job5_ProgramFilesScanChecksDeletesAndLooksUp()
        Dim root As String = NewFolder()
        Dim leftover As String = Directory.CreateDirectory(Path.Combine(root, "Leftover")).FullName
        File.WriteAllText(Path.Combine(leftover, "readme.txt"), "x")
        File.WriteAllText(Directory.CreateDirectory(Path.Combine(root, "Working", "bin")).FullName & "/tool.exe", "x")
        Dim log As String = Path.Combine(root, "stubs.log")
        Environment.SetEnvironmentVariable("STUBS_LOG", log)
        Using programs As New ProgramFilesForm(), answerer As New Answerer(DialogResult.Yes)
            programs.Show()
            Dim lv As ListView = GetField(programs, "ListView1")
            ProgramScanner.GetBrokenPrograms(root, lv, GetField(programs, "ToolStripStatusLabel1"))
            Assert.Equal({leftover}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            Click(programs, "btReg_Click")
            Assert.Equal({1, False, True}, {lv.CheckedItems.Count, GetField(programs, "btReg").Enabled, GetField(programs, "btDeleteShortcut").Enabled})
            Click(programs, "bAll_Click")
            Assert.Equal(0, lv.CheckedItems.Count)
            lv.Items(0).Selected = True
            Click(programs, "btDeleteInfo_Click")
            WaitUntil(Function() File.Exists(log))
            Assert.Contains("q=" & Uri.EscapeDataString(leftover), File.ReadAllText(log))
            Click(programs, "btReg_Click")
            Click(programs, "btDeleteShortcut_Click")
            Assert.Equal({"Delete the checked items?"}, answerer.Texts)
            Assert.Equal(0, lv.Items.Count)
            Assert.Equal("Done.", GetField(programs, "ToolStripStatusLabel1").Text)
        End Using
        Environment.SetEnvironmentVariable("STUBS_LOG", Nothing)
    End Sub

    <Fact>
    Public Sub Job7_AboutShowsTheVersionInfoAndASidGivesItsAccount()
        Using about As New AboutBox()
            Assert.Equal(AppInfo.GetProductName(), GetField(about, "LabelProduct").Text)
            Assert.Equal("v" & ProductInfo.FileMajor() & "." & ProductInfo.FileMinor(), GetField(about, "LabelVersionNumber").Text)
        End Using
        ' The advapi32 stand-in answers from this machine's accounts: the last sub-authority 0 is root.
        Assert.Equal(Net.Dns.GetHostName() & "\root", AccountLookup.GetAccountName("S-1-5-21-1-2-3-0"))
    End Sub
End Class
