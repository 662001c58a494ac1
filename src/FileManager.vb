Module FileManager
    Public Function GetSaveFile(ByRef fileName As String) As System.IO.StreamWriter
        ' Opens in append mode, so text is added after any existing contents.
        Return My.Computer.FileSystem.OpenTextFileWriter(fileName, True)
    End Function

    Public Sub DeleteExistingSaveFile()
        'the program has had a succesfull start, thus deleting rules may resume
        If My.Computer.FileSystem.FileExists(Settings.SaveFile) Then
            My.Computer.FileSystem.DeleteFile(Settings.SaveFile)
        End If
    End Sub

    Public Sub CheckIfChanged()
        'check if changes have been made
        If Not IsNothing(NTMConstr) Then
            If Reactiekrachten.Visible And NTMConstr.hasChanged Then
                'in the NTM part of the prgramma
                If (MsgBox("Wil je de wijzigingen in de constructie opslaan?",
                              MsgBoxStyle.YesNo, "Wijzigingen opslaan?") = MsgBoxResult.Yes) Then

                    ' Without a file name the user is sent to the save dialog; otherwise it writes
                    ' to savePath.
                    If IsNothing(Settings.fileName) Then
                        SaveAs(NTMConstr)
                    Else
                        Try
                            Save(Settings.savePath, NTMConstr)
                        Catch
                            MsgBox("Het bestand kon niet opgeslagen worden", , "Opslaan mislukt")
                        End Try
                    End If
                End If
            End If
        End If

        If Not IsNothing(vakwerkConstr) Then
            If Reactiekrachten.Visible And vakwerkConstr.hasChanged Then
                If (MsgBox("Wil je de wijzigingen in het vakwerk opslaan?",
                              MsgBoxStyle.YesNo, "Wijzigingen opslaan?") = MsgBoxResult.Yes) Then

                    ' The truss is always saved to savePath, with no file name check.
                    Try
                        Save(Settings.savePath, vakwerkConstr)
                    Catch
                        MsgBox("Het bestand kon niet opgeslagen worden", , "Opslaan mislukt")
                    End Try
                End If
            End If
        End If
        Formulas.Close()
    End Sub

    Public Sub SaveBackup()
        ' After one failed backup this flag stays False, so no further backups are tried and
        ' opening the backup is disabled. A written backup enables opening it.
        If Settings.CIsAccessible = True Then
            Dim path As String
            ' Same path that OpenBackup reads from.
            path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\react\auto_backup.react"

            Try
                If Not IsNothing(NTMConstr) Then
                    My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\react")
                    Save(path, NTMConstr)
                    Reactiekrachten.openBackup.Enabled = True
                End If
            Catch ex As Exception
                Settings.CIsAccessible = False
                Reactiekrachten.openBackup.Enabled = False

            End Try
        End If
    End Sub

    Public Sub OpenBackup()
        ' The construction is cleared even if the backup then cannot be read.
        NTMConstr.Reset()
        Dim path As String
        path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\react\auto_backup.react"
        Openfile(path)
    End Sub
    Public Sub Save(ByRef fileName As String, ByRef constr As Construction)
        ' Any failure while deleting or writing is passed on to the caller.
        ' The writer appends, so the old file is removed first; otherwise the new save would
        ' follow the previous contents.
        If My.Computer.FileSystem.FileExists(fileName) Then
            My.Computer.FileSystem.DeleteFile(fileName)
        End If

        If Not IsNothing(fileName) Then
            Using writer = My.Computer.FileSystem.OpenTextFileWriter(fileName, True)
                constr.Save(writer)

                writer.Close()
            End Using
        Else
            'first let user decide where to save the file, thus
            SaveAs(NTMConstr)
        End If

    End Sub

    Public Sub SaveAs(ByRef constr As Construction)
        Reactiekrachten.SaveFileDialog1.DefaultExt = "*.react"
        Reactiekrachten.SaveFileDialog1.Filter = "React bestanden|*.react"
        Reactiekrachten.SaveFileDialog1.InitialDirectory = 0
        Reactiekrachten.SaveFileDialog1.ShowDialog()

    End Sub
    Public Sub Openfile(ByRef filePath As String)
        Try
            Using reader = My.Computer.FileSystem.OpenTextFileReader(filePath)
                ' The first line must be "NTM". Otherwise the current construction is kept and is only
                ' replaced by the start construction if it has no parts.
                If reader.ReadLine = "NTM" Then
                    'delete all current objects
                    NTMConstr.Reset()
                    NTMConstr.Open(reader)
                    reader.Close()
                    ' The title shows the path only after the header was accepted and the file was
                    ' read; Opslaan then writes to this file.
                    Reactiekrachten.Text = "React! - " & filePath
                    savePath = filePath
                    If IsNothing(NTMConstr.Parts) Then
                        'if for some reason something goes wrong 
                        'put in already defined contruction
                        'of only one part
                        NTMConstr.CreateStartConstruction()

                        MsgBox("Fout in opgeslagen gegevens")
                    End If
                Else
                    If NTMConstr.Parts.Count = 0 Then
                        NTMConstr.CreateStartConstruction()

                        MsgBox("Fout in opgeslagen gegevens")
                    End If
                End If
            End Using
        Catch
            Formulas.Hide()
            MsgBox("Het bestand kon niet ingeladen worden", , "Bestand onleesbaar")
            Formulas.Show()
        End Try

    End Sub

End Module
