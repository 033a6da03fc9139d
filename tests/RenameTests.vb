''' <summary>
''' Runs MainForm's rename mode through FormSession and checks the names on disk, the count box and
''' the log. Rename fills the folder, before text and after text, then clicks the rename button, so
''' each test sees the finished run. The before texts use the [^] head and [$] tail markers, and the
''' after texts use the [DATE], [TIME] and [NUM] fields described on GetRenamedPath.
''' </summary>
Public Class RenameTests

    Private Shared Sub Rename(session As FormSession, folder As String, beforeText As String, afterText As String)
        session.Form.TextBoxRenInFolder.Text = folder
        session.Form.TextBoxRenBef.Text = beforeText
        session.Form.TextBoxRenAft.Text = afterText
        session.Click(session.Form.ButtonRen)
    End Sub

    <Fact>
    Public Sub RenamesFilesWithNumbersInTheChosenOrderAndLogsThem()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "b.txt", "a.txt", "c.txt")
            File.SetLastWriteTime(Path.Combine(folder, "a.txt"), New DateTime(2020, 1, 2))
            File.SetLastWriteTime(Path.Combine(folder, "b.txt"), New DateTime(2020, 1, 3))
            File.SetLastWriteTime(Path.Combine(folder, "c.txt"), New DateTime(2020, 1, 1))
            session.Form.ComboRenSort.SelectedIndex = 2
            session.Form.ComboRenAscending.SelectedIndex = 1
            ' As the expected names show, these choices order by last write time with the newest
            ' first, and use two digits. So b (3 January), a (2 January) and c (1 January) get 01,
            ' 02 and 03.
            session.Form.ComboRenZero.SelectedIndex = 1
            ' [^] with nothing after it matches the head of every name, so the number is simply
            ' put in front.
            Rename(session, folder, "[^]", "[NUM]_")

            Assert.Equal({"01_b.txt", "02_a.txt", "03_c.txt"}, session.Names(folder))
            Assert.Contains("処理件数：3", session.Shown)
            Dim log As String = session.LogText()
            Assert.Contains("JOB:FILE_RENAME", log)
            ' The log records each rename as the quoted old path, a space, and the quoted new
            ' path.
            Assert.Contains("""" & Path.Combine(folder, "b.txt") & """ """ & Path.Combine(folder, "01_b.txt") & """", log)
        End Using
    End Sub

    <Theory>
    <InlineData("[^]ab", "X_ab.txt")>
    <InlineData("ab.txt[$]", "ab_X")>
    <InlineData("ab", "X_X.txt")>
    Public Sub ReplacesTheHeadTheTailOrEveryOccurrence(beforeText As String, renamed As String)
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "ab_ab.txt", "zz.txt")
            ' With ab_ab.txt, the head marker replaces only the first ab, the tail marker replaces
            ' the whole name, which ends in ab.txt, and plain text replaces both. zz.txt matches
            ' none of them.
            Rename(session, folder, beforeText, "X")

            Assert.Equal({renamed, "zz.txt"}, session.Names(folder))
        End Using
    End Sub

    <Fact>
    Public Sub PutsTheDateAndTimeIntoTheNewName()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "a.txt")
            Rename(session, folder, "[^]", "[DATE]-[TIME]_")

            ' Only the date is fixed, because the clock moves during the run. The time is matched
            ' as any six digits.
            Assert.Matches("^" & DateTime.Now.ToString("yyyyMMdd") & "-\d{6}_a\.txt$", session.Names(folder).Single())
        End Using
    End Sub

    <Fact>
    Public Sub ATakenNameIsPassedOverWithNumAndLoggedWithoutIt()
        Using session As New FormSession
            Dim numbered As String = session.MakeFolder("numbered", "pa.txt", "001a.txt")
            ' The name 001a.txt is already taken, so pa.txt moves on to number 2, and this counts
            ' as no error.
            Rename(session, numbered, "[^]p", "[NUM]")
            Assert.Equal({"001a.txt", "002a.txt"}, session.Names(numbered))
            Assert.DoesNotContain("ERR:", session.LogText())

            Dim plain As String = session.MakeFolder("plain", "pa.txt", "Xa.txt")
            ' Without [NUM] there is no other name to try, so pa.txt keeps its name and the clash
            ' is logged.
            Rename(session, plain, "[^]p", "X")
            Assert.Equal({"Xa.txt", "pa.txt"}, session.Names(plain))
            Assert.Contains("ERR:IN:" & Path.Combine(plain, "pa.txt"), session.LogText())
            Assert.Contains("ERR:MSG:", session.LogText())
        End Using
    End Sub

    <Fact>
    Public Sub RenamesFoldersOnly()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "f3.txt")
            Directory.CreateDirectory(Path.Combine(folder, "f1"))
            Directory.CreateDirectory(Path.Combine(folder, "f2"))
            session.Form.RadioButtonWorkFolderName.Checked = True
            ' f3.txt holds f as well, but the folder mode leaves files alone.
            Rename(session, folder, "f", "g")

            Assert.Equal({"f3.txt", "g1", "g2"}, session.Names(folder))
            Assert.Contains("JOB:FOLDER_RENAME", session.LogText())
        End Using
    End Sub

    <Fact>
    Public Sub UndoStepsBackOneRenameAtATime()
        Using session As New FormSession
            Dim folder As String = session.MakeFolder("work", "a.txt")
            ' Each run that renames something adds one undo step.
            Rename(session, folder, "a", "b")
            Rename(session, folder, "b", "c")
            Assert.Equal("元に戻す(2)", session.Form.ButtonRenUndo.Text)

            ' One undo reverses only the latest rename, c.txt back to b.txt.
            session.Click(session.Form.ButtonRenUndo)
            Assert.Equal({"b.txt"}, session.Names(folder))
            Assert.Equal("元に戻す(1)", session.Form.ButtonRenUndo.Text)

            session.Click(session.Form.ButtonRenUndo)
            Assert.Equal({"a.txt"}, session.Names(folder))
            Assert.False(session.Form.ButtonRenUndo.Enabled)
            Assert.Contains("UNDO:FILE_RENAME", session.LogText())
        End Using
    End Sub
End Class
