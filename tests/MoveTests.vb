''' <summary>
''' Runs MainForm's move and difference-move modes through FormSession and checks the folders on
''' disk, the message boxes, the log, and whether the mode and undo controls are enabled. Move and
''' DiffMove fill one mode's text boxes and click its run button. FormSession.Click waits until
''' IsRunning is false, so every assertion after it sees the finished run. Each test has its own
''' session and temporary folder. Parallel test runs are turned off for the assembly, so two forms
''' never share the log folder or ini file at the same time.
''' </summary>
Public Class MoveTests

    ''' <summary>
    ''' Leaves the file or folder mode as it is, so each caller checks the radio button it needs
    ''' before calling.
    ''' </summary>
    Private Shared Sub Move(session As FormSession, source As String, target As String, nameText As String)
        session.Form.TextBoxMovInFolder.Text = source
        session.Form.TextBoxMovOutFolder.Text = target
        session.Form.TextBoxMov.Text = nameText
        session.Click(session.Form.ButtonMov)
    End Sub

    ''' <summary>
    ''' Checks the difference-move radio button itself. The reference holds the names to keep, the
    ''' target is the folder files move out of, and the destination receives the files the reference
    ''' lacks.
    ''' </summary>
    Private Shared Sub DiffMove(session As FormSession, reference As String, target As String, destination As String)
        session.Form.RadioButtonDiffFileMov.Checked = True
        session.Form.TextBoxDiffMovInFolder.Text = reference
        session.Form.TextBoxDiffMovTarFolder.Text = target
        session.Form.TextBoxDiffMovMovFolder.Text = destination
        session.Click(session.Form.ButtonDiffMov)
    End Sub

    <Fact>
    Public Sub MovesTheFilesWhoseNameHoldsTheTextAndUndoesIt()
        Using session As New FormSession
            Dim source As String = session.MakeFolder("source", "keep.txt", "move1.txt", "move2.txt")
            ' movedir holds the text too but is a folder, so the file mode must leave it in
            ' source, just as keep.txt stays because it lacks the text.
            Directory.CreateDirectory(Path.Combine(source, "movedir"))
            Dim target As String = session.MakeFolder("target")
            session.Form.RadioButtonWorkFileMov.Checked = True
            Move(session, source, target, "move")

            Assert.Equal({"keep.txt", "movedir"}, session.Names(source))
            Assert.Equal({"move1.txt", "move2.txt"}, session.Names(target))
            Assert.Contains("JOB:FILE_MOVE", session.LogText())

            ' Undo puts each moved file back where it was, so source again holds all four entries
            ' and target is empty.
            session.Click(session.Form.ButtonMovUndo)
            Assert.Equal({"keep.txt", "move1.txt", "move2.txt", "movedir"}, session.Names(source))
            Assert.Empty(session.Names(target))
            Assert.Contains("UNDO:FILE_MOVE", session.LogText())
        End Using
    End Sub

    <Fact>
    Public Sub MovesTheFoldersWhoseNameHoldsTheTextAndUndoesIt()
        Using session As New FormSession
            Dim source As String = session.MakeFolder("source", "da.txt")
            ' da.txt also holds d, so leaving it behind shows that the folder mode skips files.
            Directory.CreateDirectory(Path.Combine(source, "da"))
            Directory.CreateDirectory(Path.Combine(source, "db"))
            Dim target As String = session.MakeFolder("target")
            session.Form.RadioButtonWorkFolderMov.Checked = True
            Move(session, source, target, "d")

            Assert.Equal({"da.txt"}, session.Names(source))
            Assert.Equal({"da", "db"}, session.Names(target))

            session.Click(session.Form.ButtonMovUndo)
            Assert.Equal({"da", "da.txt", "db"}, session.Names(source))
            Assert.Contains("UNDO:FOLDER_MOVE", session.LogText())
        End Using
    End Sub

    <Fact>
    Public Sub AMissingDestinationIsMadeOnlyAfterYes()
        Using session As New FormSession
            Dim source As String = session.MakeFolder("source", "a.txt")
            ' This folder does not exist yet, so each run first asks whether to make it, and
            ' Answer decides the reply.
            Dim target As String = Path.Combine(session.Folder, "new")
            session.Form.RadioButtonWorkFileMov.Checked = True
            session.Answer = DialogResult.No
            Move(session, source, target, "")
            ' After No, no folder is made and nothing moves. The second run, answered Yes, shows
            ' that the empty name text still moves a.txt.
            Assert.False(Directory.Exists(target))
            Assert.Equal({"a.txt"}, session.Names(source))

            session.Answer = DialogResult.Yes
            Move(session, source, target, "")
            Assert.Equal({"a.txt"}, session.Names(target))
        End Using
    End Sub

    <Fact>
    Public Sub MovesTheFilesThatTheReferenceFolderLacksAndUndoesIt()
        Using session As New FormSession
            Dim reference As String = session.MakeFolder("reference", "a.txt")
            Dim target As String = session.MakeFolder("target", "a.txt", "b.txt", "c.txt")
            Dim destination As String = session.MakeFolder("destination")
            ' Only b.txt and c.txt are absent from the reference, so only they go. a.txt, found in
            ' both folders, stays in the target.
            DiffMove(session, reference, target, destination)

            Assert.Equal({"a.txt"}, session.Names(target))
            Assert.Equal({"b.txt", "c.txt"}, session.Names(destination))
            Assert.Contains("JOB:FILE_DIFF_MOVE", session.LogText())

            session.Click(session.Form.ButtonDiffMovUndo)
            Assert.Equal({"a.txt", "b.txt", "c.txt"}, session.Names(target))
            Assert.Empty(session.Names(destination))
            Assert.Contains("UNDO:FILE_DIFF_MOVE", session.LogText())
        End Using
    End Sub

    ''' <summary>A stopped run leaves every mode free to choose and no undo without a history.</summary>
    Private Shared Sub AssertModesFree(form As FileRenamer.MainForm, undoButton As Button)
        Assert.True(form.RadioButtonWorkFileName.Enabled AndAlso form.RadioButtonWorkFileMov.Enabled AndAlso form.RadioButtonWorkFolderName.Enabled AndAlso form.RadioButtonWorkFolderMov.Enabled AndAlso form.RadioButtonDiffFileMov.Enabled)
        ' With no earlier history, the undo button of the mode that was run must stay disabled.
        Assert.False(undoButton.Enabled)
    End Sub

    <Fact>
    Public Sub AnEmptyFolderFieldStopsEachRunWithMessage201()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "a.txt")
            session.Form.TextBoxRenBef.Text = "a"
            session.Click(session.Form.ButtonRen)
            ' The rename folder field was never filled, so the run stops before touching anything,
            ' and message 201 is the only box shown, since Click clears Shown first.
            Assert.Equal({session.Form.Resources.GetMessage(201)}, session.Shown)
            AssertModesFree(session.Form, session.Form.ButtonRenUndo)
            ' The rename-only numbering combos must be enabled again as well.
            Assert.True(session.Form.ComboRenZero.Enabled AndAlso session.Form.ComboRenSort.Enabled AndAlso session.Form.ComboRenAscending.Enabled)

            session.Form.RadioButtonWorkFileMov.Checked = True
            ' This time the output folder field is the empty one.
            Move(session, folder, "", "a")
            Assert.Equal({session.Form.Resources.GetMessage(201)}, session.Shown)
            AssertModesFree(session.Form, session.Form.ButtonMovUndo)

            ' Reference and target are the same folder, so only the empty destination field is
            ' under test.
            DiffMove(session, folder, folder, "")
            Assert.Equal({session.Form.Resources.GetMessage(201)}, session.Shown)
            AssertModesFree(session.Form, session.Form.ButtonDiffMovUndo)
            ' None of the three stopped runs touched the file.
            Assert.Equal({"a.txt"}, session.Names(folder))
        End Using
    End Sub

    <Fact>
    Public Sub ARunStoppedBeforeItStartsKeepsTheUndoOfTheRunBefore()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "a.txt", "b.txt")
            Dim out As String = session.MakeFolder("out")
            With session.Form
                .TextBoxRenInFolder.Text = folder
                .TextBoxRenBef.Text = "a"
                .TextBoxRenAft.Text = "c"
                ' Renames a.txt to c.txt, which gives the rename undo one step.
                session.Click(.ButtonRen)
                .TextBoxRenBef.Text = ""
                ' An empty before text stops the run with message 203 instead, and the earlier
                ' history must survive it.
                session.Click(.ButtonRen)
                Assert.Equal({.Resources.GetMessage(203)}, session.Shown)
                Assert.True(.ButtonRenUndo.Enabled)
                .TextBoxRenInFolder.Text = ""
                ' An empty folder field stops the run with 201, and the undo is still offered.
                session.Click(.ButtonRen)
                Assert.True(.ButtonRenUndo.Enabled)

                .RadioButtonWorkFileMov.Checked = True
                ' Moves b.txt to out, which gives the move undo one step.
                Move(session, folder, out, "b")
                Move(session, folder, "", "b")
                Assert.True(.ButtonMovUndo.Enabled)
                session.Answer = DialogResult.No
                ' Refusing to make a missing destination stops the run without dropping the
                ' earlier move's undo.
                Move(session, folder, Path.Combine(session.Folder, "new"), "b")
                Assert.True(.ButtonMovUndo.Enabled)
                session.Answer = DialogResult.Yes
                ' The destination lies under the file c.txt, so after Yes the folder cannot be
                ' made. Two boxes appear, the question and the failure, and the undo still stays.
                Move(session, folder, Path.Combine(folder, "c.txt", "new"), "b")
                Assert.Equal(2, session.Shown.Count)
                Assert.True(.ButtonMovUndo.Enabled)
            End With
        End Using
    End Sub

    <Fact>
    Public Sub ADiffMoveStoppedAtItsDestinationLeavesTheModesFree()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "a.txt")
            Dim reference As String = session.MakeFolder("reference")
            session.Answer = DialogResult.No
            ' Refusing to make the missing destination stops the diff run before anything moves.
            DiffMove(session, reference, folder, Path.Combine(session.Folder, "new"))
            AssertModesFree(session.Form, session.Form.ButtonDiffMovUndo)

            session.Answer = DialogResult.Yes
            DiffMove(session, reference, folder, Path.Combine(folder, "a.txt", "new"))
            ' The question, then the failure to make the folder under a file.
            Assert.Equal(2, session.Shown.Count)
            AssertModesFree(session.Form, session.Form.ButtonDiffMovUndo)
            ' The failed attempt to make the folder under a.txt left the file in place.
            Assert.Equal({"a.txt"}, session.Names(folder))
        End Using
    End Sub

    ''' <summary>Each mode's first run moves or renames nothing, which leaves no history, so the
    ''' next run that does something offers one undo.</summary>
    <Theory>
    <InlineData("RadioButtonWorkFileName", "ButtonRen", "ButtonRenUndo")>
    <InlineData("RadioButtonWorkFolderName", "ButtonRen", "ButtonRenUndo")>
    <InlineData("RadioButtonWorkFileMov", "ButtonMov", "ButtonMovUndo")>
    <InlineData("RadioButtonWorkFolderMov", "ButtonMov", "ButtonMovUndo")>
    <InlineData("RadioButtonDiffFileMov", "ButtonDiffMov", "ButtonDiffMovUndo")>
    Public Sub NoUndoIsOfferedAfterARunThatDidNothing(mode As String, runButton As String, undoButton As String)
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "a.txt")
            Directory.CreateDirectory(Path.Combine(folder, "a"))
            Dim out As String = session.MakeFolder("out")
            ' Finds a control by name anywhere on the form, including inside containers. Single
            ' fails the test if the name is missing or found twice.
            Dim control As Func(Of String, Control) = Function(name) session.Form.Controls.Find(name, True).Single()
            ' Every mode gets its fields at once, with zzz, a text no entry holds, so whichever
            ' mode is under test finds nothing. The diff mode compares the folder with itself.
            With session.Form
                .TextBoxRenInFolder.Text = folder
                .TextBoxRenBef.Text = "zzz"
                .TextBoxMovInFolder.Text = folder
                .TextBoxMovOutFolder.Text = out
                .TextBoxMov.Text = "zzz"
                .TextBoxDiffMovInFolder.Text = folder
                .TextBoxDiffMovTarFolder.Text = folder
                .TextBoxDiffMovMovFolder.Text = out
            End With
            CType(control(mode), RadioButton).Checked = True
            session.Click(CType(control(runButton), Button))
            ' The count box reports that no entries were handled.
            Assert.Contains("処理件数：0", session.Shown)

            ' Over to another mode and back, as a user would.
            Dim other As RadioButton = If(mode = "RadioButtonWorkFileMov", session.Form.RadioButtonWorkFileName, session.Form.RadioButtonWorkFileMov)
            other.Checked = True
            CType(control(mode), RadioButton).Checked = True
            ' The return to the mode must not bring back an undo for a run that left no history.
            Assert.False(CType(control(undoButton), Button).Enabled)

            ' Now each mode finds exactly one entry: the file a.txt or the folder a. The diff mode
            ' compares against a new, empty reference, and its file mode takes only a.txt.
            With session.Form
                .TextBoxRenBef.Text = "a"
                .TextBoxRenAft.Text = "b"
                .TextBoxMov.Text = "a"
                .TextBoxDiffMovInFolder.Text = session.MakeFolder("reference")
            End With
            session.Click(CType(control(runButton), Button))
            Assert.Contains("処理件数：1", session.Shown)
            ' The undo button's text carries the number of steps left, one here.
            Assert.Equal("元に戻す(1)", CType(control(undoButton), Button).Text)
        End Using
    End Sub
End Class
