Imports System.Reflection

''' <summary>
''' Saving and opening .react files, the auto backup, the closing prompt's flag and the Handleiding,
''' driven through the main form's default instance as the program uses them. Needs a display (Xvfb).
''' </summary>
Public Class FilesTests

    ''' <summary>
    ''' The program's start behind the licence check, once per thread.
    ''' </summary>
    Private Shared Function Main() As Reactiekrachten
        ' Every test here works on the form this returns, so a test that needs a known
        ' construction builds its own before checking anything.
        Return MainForm()
    End Function

    ''' <summary>
    ''' The window's profile radio buttons and ComboBox2 are set before saving and changed again
    ''' after Herstart, so the save test's equal records can only come from what the file holds.
    ''' </summary>
    Private Shared Function Fm() As Formulas
        Return CType(DefaultForm("Formulas"), Formulas)
    End Function

    ''' <summary>
    ''' Runs a dialog's FileOk handler for fileName, as choosing that file in the dialog does.
    ''' </summary>
    Private Shared Sub ChooseFile(f As Reactiekrachten, dialog As FileDialog, handler As String, fileName As String)
        dialog.FileName = fileName
        ' Reflection is needed because the handlers are not public; the dialog is passed as sender
        ' with a fresh, uncancelled CancelEventArgs, the two arguments a FileOk handler takes.
        GetType(Reactiekrachten).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {dialog, New ComponentModel.CancelEventArgs()})
    End Sub

    Private Shared Function Records(path As String) As List(Of String)
        ' Blank lines are dropped and the rest sorted, so two saves match whenever they hold the
        ' same records in any order: lines "b", "", "a" give "a", "b".
        Return IO.File.ReadAllLines(path).Where(Function(x) x <> "").OrderBy(Function(x) x).ToList()
    End Function

    Private Shared Function ObjectCount() As Integer
        ' Used before and after an action to show that it added or removed no object in any part.
        Return NTMConstr.Parts.Sum(Function(p) p.objects.Count)
    End Function

    <Fact>
    Public Sub SaveAsHerstartOpen_GivesBackTheConstructionAndOpslaanWritesThatFile()
        Dim f = Main()
        Dim path1 = IO.Path.Combine(IO.Path.GetTempPath(), "files_test1.react")
        Dim path2 = IO.Path.Combine(IO.Path.GetTempPath(), "files_test2.react")
        Dim opened = IO.Path.Combine(IO.Path.GetTempPath(), "files_test_opened.react")
        ' "2D-structuur" (three parts, column at x 400, y 650) with every kind of load and a hinge.
        NTMConstr.CreateConstruction(3)
        NTMConstr.Parts(1).AddLoodrecht(3, 4)
        NTMConstr.Parts(2).AddMobiel(2, 6)
        NTMConstr.Parts(1).AddScharnierPunt(2)
        NTMConstr.Parts.First.AddEigengewicht(1, 2)
        Fm().RechthoekRadio.Checked = True
        Fm().RadioButtons_Check()
        Fm().ComboBox2.SelectedIndex = 3
        Settings.graphdx = 123
        Settings.graphdy = 45
        ChooseFile(f, f.SaveFileDialog1, "SaveFileDialog1_FileOk", path1)
        Assert.False(NTMConstr.hasChanged)
        Dim saved = Records(path1)
        ' The later Opslaan writes to this copy, so path1 is never overwritten by this test.
        IO.File.Copy(path1, opened, True)

        f.HerstartToolStripMenuItem.PerformClick()
        Fm().ProfielRadio.Checked = True
        Fm().RadioButtons_Check()
        Fm().ComboBox2.SelectedIndex = 1
        ChooseFile(f, f.OpenFileDialog1, "OpenFileDialog1_FileOk", opened)

        Assert.Equal("React! - " & opened, f.Text)
        FileManager.Save(path2, NTMConstr)
        Assert.Equal(saved, Records(path2))
        ' Reading the file is no undo step.
        Dim count = ObjectCount()
        NTMConstr.DPanel.UndoChange()
        Assert.Equal(count, ObjectCount())
        ' Opslaan now writes to the file just opened.
        NTMConstr.Parts.First.AddPuntkracht(1, 90, 7)
        f.MenuSave_Click(Nothing, Nothing)
        ' Assert.Contains on the array of lines needs one line equal to this record, so a longer
        ' line holding it would not pass.
        Assert.Contains("p;90;1;7;", IO.File.ReadAllLines(opened))
        Assert.False(NTMConstr.hasChanged)
    End Sub

    <Fact>
    Public Sub OpeningAFileThatIsNoReactFile_KeepsTheConstruction()
        Dim f = Main()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "files_test_text.react")
        ' Plain text under a .react name: the test expects Openfile to leave the objects and the
        ' window title as they were.
        IO.File.WriteAllText(path, "geen constructie")
        NTMConstr.CreateConstruction(1)
        Dim title = f.Text
        Dim count = ObjectCount()
        FileManager.Openfile(path)
        Assert.Equal(count, ObjectCount())
        Assert.Equal(title, f.Text)
    End Sub

    <Fact>
    Public Sub AutoBackup_IsWrittenAndOpenAutoBackupBringsItBack()
        Dim f = Main()
        Dim folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/react"
        ' Removing the folder and disabling openBackup first means the file and the enabled item
        ' can only come from this SaveBackup.
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        f.openBackup.Enabled = False
        NTMConstr.CreateConstruction(3)
        Dim count = ObjectCount()
        FileManager.SaveBackup()
        Assert.True(IO.File.Exists(folder & "/auto_backup.react"))
        Assert.True(f.openBackup.Enabled)
        f.HerstartToolStripMenuItem.PerformClick()
        f.openBackup.PerformClick()
        Assert.Equal(3, NTMConstr.Parts.Count)
        Assert.Equal(count, ObjectCount())
        ' A backup that cannot be written stops the backups and disables opening one.
        IO.File.Delete(folder & "/auto_backup.react")
        ' A directory with the backup's file name makes writing the backup fail.
        IO.Directory.CreateDirectory(folder & "/auto_backup.react")
        FileManager.SaveBackup()
        Dim backups = Settings.CIsAccessible
        ' The flag is read and set back to True before the asserts, so a failing assert cannot
        ' leave backups off for the tests after it.
        Settings.CIsAccessible = True
        Assert.False(backups)
        Assert.False(f.openBackup.Enabled)
    End Sub

    <Fact>
    Public Sub AddingOrDeletingAnObject_MarksTheConstructionChanged()
        Main()
        NTMConstr.CreateStartConstruction()
        Assert.False(NTMConstr.hasChanged)
        NTMConstr.Parts.First.AddScharnierPunt(1)
        Assert.True(NTMConstr.hasChanged)
        ' Rebuilding first clears the flag set by the add above, so the next assert shows that the
        ' removal alone marks a change.
        NTMConstr.CreateStartConstruction()
        NTMConstr.Parts.First.RemoveObject(NTMConstr.Parts.First.LaatsteObject)
        Assert.True(NTMConstr.hasChanged)
    End Sub

    <Fact>
    Public Sub Handleiding_ShowsEveryTopic()
        Dim f = Main()
        f.TutorialToolStripMenuItem.PerformClick()
        Dim tutorial = DefaultForm("Tutorial")
        Try
            Dim list = tutorial.Controls.OfType(Of ListBox).First()
            Dim texts As New List(Of String)
            For i = 0 To list.Items.Count - 1
                list.SelectedIndex = i
                texts.Add(tutorial.Controls.OfType(Of Label).First().Text)
            Next
            ' Twelve distinct texts means each selected topic put its own text in the label; a
            ' topic that left the old text would lower the count.
            Assert.Equal(12, texts.Distinct().Count())
        Finally
            ' Closing in Finally keeps the Tutorial window from staying open after a failed
            ' assert.
            tutorial.Close()
        End Try
    End Sub
End Class
