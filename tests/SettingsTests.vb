''' <summary>
''' Checks that the main form loads its rename settings from an ini file at start and writes them
''' back on closing. Each test runs the form inside a FormSession and compares its combo boxes with
''' the ini file's contents.
''' </summary>
Public Class SettingsTests

    ''' <summary>The ini file that the form reads at load: beside the executable, named after the product.</summary>
    Private ReadOnly startIni As String = Path.GetDirectoryName(Application.ExecutablePath) & "\" &
        CType(Attribute.GetCustomAttribute(GetType(FileRenamer.MainForm).Assembly, GetType(Reflection.AssemblyProductAttribute)), Reflection.AssemblyProductAttribute).Product & ".ini"

    <Theory>
    <InlineData("5", "5")>
    <InlineData("12", "3")>
    Public Sub StartShowsTheIniSettings(digits As String, shownDigits As String)
        ' The file must exist before FormSession creates the form, since the form reads it at
        ' load; with "12" the zero-count combo is expected to show 3.
        File.WriteAllText(startIni, "[RENAME_SETTING]" & vbLf & "REN_ZERO=" & digits & vbLf & "REN_SORT=更新日時" & vbLf & "REN_ASC=降順" & vbLf)
        Try
            Using session As New FormSession
                Assert.Equal(shownDigits, session.Form.ComboRenZero.Text)
                Assert.Equal("更新日時", session.Form.ComboRenSort.Text)
                Assert.Equal("降順", session.Form.ComboRenAscending.Text)
            End Using
        Finally
            ' Deleting in Finally stops a failed assertion from leaving this ini behind for other
            ' tests.
            File.Delete(startIni)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWritesTheSettingsIntoTheIniFile()
        Using session As New FormSession
            Dim ini As String = session.Form.Messages.IniFile.FileName
            ' The [OTHER] section repeats REN_ZERO, so the test proves closing rewrites only the
            ' key under RENAME_SETTING.
            File.WriteAllText(ini, "[OTHER]" & vbLf & "REN_ZERO=9" & vbLf & "[RENAME_SETTING]" & vbLf & "REN_ZERO=2" & vbLf)
            ' The assertion expects index 4 to be saved as 5.
            session.Form.ComboRenZero.SelectedIndex = 4
            session.Form.ComboRenSort.SelectedIndex = 1
            session.Form.ComboRenAscending.SelectedIndex = 1
            session.Form.Close()

            Assert.Equal({"[OTHER]", "REN_ZERO=9", "[RENAME_SETTING]", "REN_ZERO=5", "REN_SORT=作成日時", "REN_ASC=降順"}, File.ReadAllLines(ini))
            ' Reading back through ReadSetting shows the writer and reader agree on section and
            ' key.
            Assert.Equal("作成日時", session.Form.Messages.ReadSetting("RENAME_SETTING", "REN_SORT"))
        End Using
    End Sub
End Class
