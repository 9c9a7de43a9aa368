' Lets the user pick a file in a save or open dialog, then passes the chosen path to an external
' command run through Shell and waits for it to exit, reporting progress in a status label and
' message boxes. Both dialogs start in a folder read from a per-user registry value. SaveFile
' writes the chosen file's folder back to that value. A saved file counts as a success only if it
' exists and is over 30 MB, which sets ExceededSizeLimit.
Imports Microsoft.Win32

Module FileDialogHelper
    ''' <summary>
    ''' Starts False and is set True only by SaveFile after a saved file passes the size check;
    ''' nothing here resets it.
    ''' </summary>
    Public ExceededSizeLimit As Boolean = False
    Public Sub SaveFile(ByVal Dialog As SaveFileDialog, ByVal Status As ToolStripStatusLabel, ByVal AutoPlay As Boolean)
        With Dialog
            ' The suggested name is a fixed prefix, the current time in a stored pattern, and a
            ' fixed suffix, so the suggestion changes with the clock.
            .FileName = EmbeddedStringTable.GetString(496043567) & Format(Now, EmbeddedStringTable.GetString(496043605)) & EmbeddedStringTable.GetString(496043588)
            .AddExtension = True
            .DefaultExt = EmbeddedStringTable.GetString(496043644)
            .Filter = EmbeddedStringTable.GetString(496043638)
            .InitialDirectory = GetUserProgramPath()
            .OverwritePrompt = True
            .Title = EmbeddedStringTable.GetString(496047127)

            ' Cancelling leaves before the registry is written or any command runs.
            If Not .ShowDialog = DialogResult.OK Then
                Exit Sub
            End If

            Dim FileName As String = .FileName
            SetUserProgramPath(IO.Path.GetDirectoryName(FileName))
            .Dispose()

            Status.Text = EmbeddedStringTable.GetString(496043666)

            ' Lets the new status text repaint before Shell blocks the UI thread.
            Application.DoEvents()

            Try
                ' Wait is True, so this returns only after the external process exits.
                Shell(EmbeddedStringTable.GetString(496043692) & FileName & EmbeddedStringTable.GetString(496043743), AppWinStyle.NormalFocus, True)

                Threading.Thread.Sleep(5000)

                Dim savedFile As New IO.FileInfo(FileName)

                ' The size uses floating division. 31,457,280 bytes gives exactly 30 and is
                ' rejected, while 31,457,281 bytes is just over 30 and passes. A missing file is
                ' rejected too.
                If Not savedFile.Exists OrElse (savedFile.Length / 1024 / 1024) <= 30 Then
                    MessageBox.Show(EmbeddedStringTable.GetString(496042346), EmbeddedStringTable.GetString(496042381), _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If

                ExceededSizeLimit = True
                Status.Text = EmbeddedStringTable.GetString(496043735)

                If Not AutoPlay Then
                    MessageBox.Show(EmbeddedStringTable.GetString(496043735), EmbeddedStringTable.GetString(496042363), _
                             MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' In AutoPlay mode the user may start a second program, with the saved path
                    ' appended to its argument string.
                    If MessageBox.Show(EmbeddedStringTable.GetString(496043751), _
                                    EmbeddedStringTable.GetString(496042363), _
                             MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Information) = DialogResult.Yes Then

                        Process.Start(EmbeddedStringTable.GetString(496048967), EmbeddedStringTable.GetString(496049014) & FileName)
                    End If
                End If
            Catch ex As Exception
                ' Errors from Shell, FileInfo or Process.Start end up here. The flag and status
                ' keep whatever values they had when the error occurred.
                MessageBox.Show(ex.Message)
            End Try

        End With
    End Sub

    ''' <summary>
    ''' Returns True once the external command finishes without throwing, whatever it did. Returns
    ''' False on cancel or when Shell throws.
    ''' </summary>
    Public Function OpenFile(ByVal Dialog As OpenFileDialog, ByVal Status As ToolStripStatusLabel) As Boolean
        With Dialog
            .Filter = EmbeddedStringTable.GetString(496043638)
            .Title = EmbeddedStringTable.GetString(496042424)
            .InitialDirectory = GetUserProgramPath()
            If .ShowDialog = DialogResult.OK Then
                Dim FileName As String = .FileName
                .Dispose()

                Status.Text = EmbeddedStringTable.GetString(496042415)

                Application.DoEvents()

                Try
                    Shell(EmbeddedStringTable.GetString(496042488) & FileName & EmbeddedStringTable.GetString(496043743), AppWinStyle.NormalFocus, True)

                    MessageBox.Show(EmbeddedStringTable.GetString(496042479), EmbeddedStringTable.GetString(496042363), MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Status.Text = EmbeddedStringTable.GetString(496042479)

                    Return True
                Catch ex As Exception
                    MessageBox.Show(EmbeddedStringTable.GetString(496042046), EmbeddedStringTable.GetString(496042065), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Status.Text = EmbeddedStringTable.GetString(496042046)
                    Return False
                End Try
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' A missing key makes OpenSubKey return Nothing, so GetValue throws. The catch then yields an
    ''' empty string, and the dialog falls back to its own default folder.
    ''' </summary>
    Private Function GetUserProgramPath() As String
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(EmbeddedStringTable.GetString(496042063) & RegistryPaths.CompanyName & EmbeddedStringTable.GetString(496049470) & RegistryPaths.ProductName)
                Return key.GetValue(EmbeddedStringTable.GetString(496042111), String.Empty)
            End Using
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' CreateSubKey opens or creates the same key that GetUserProgramPath reads. Registry errors
    ''' are ignored, so the save still goes ahead.
    ''' </summary>
    Private Sub SetUserProgramPath(ByVal NewInstallPath As String)
        Try
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(EmbeddedStringTable.GetString(496042063) & RegistryPaths.CompanyName & EmbeddedStringTable.GetString(496049470) & RegistryPaths.ProductName)
                key.SetValue(EmbeddedStringTable.GetString(496042111), NewInstallPath)
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Module
