''' <summary>
''' Shows the form's message boxes, reads its settings from the ini file and computes the new
''' path of one rename.
''' </summary>
Friend Class MessageDialog

    Private ownerForm As Form
    Friend IniFile As New IniFile

    Public Sub New(ByVal ownerForm As Form)
        Me.ownerForm = ownerForm
    End Sub

    ''' <summary>
    ''' Shows a message box owned by the form, captioned with the product name, and returns the
    ''' button that was pressed.
    ''' </summary>
    Friend Function ShowMessage(ByVal message As String, ByVal icon As MessageBoxIcon, Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Return MessageBox.Show(ownerForm, message, Application.ProductName, buttons, icon)
    End Function

    ''' <summary>
    ''' Returns "" when the file, the section or the key is missing.
    ''' </summary>
    Friend Function ReadSetting(ByVal section As String, ByVal key As String) As String
        Return IniFile.ReadValue(section, key)
    End Function

    ''' <summary>
    ''' Returns the full new path in the same folder, or "" when the name does not match
    ''' beforeText or the new path is already taken; then errorMessage tells why. "[^]abc" matches
    ''' a name that starts with abc and "abc[$]" one that ends with it, and only that part is
    ''' replaced; any other text is replaced wherever it occurs. In afterText, [DATE] becomes
    ''' yyyyMMdd, [TIME] HHmmss and [NUM] the number padded with zeros to digitWidth digits.
    ''' </summary>
    Friend Function GetRenamedPath(ByVal path As String, ByVal beforeText As String, ByVal afterText As String, ByVal number As Long, ByRef errorMessage As String, ByVal digitWidth As Integer, ByVal isFile As Boolean) As String
        Dim name As String = System.IO.Path.GetFileName(path)
        Dim now As DateTime = DateTime.Now
        Dim replacement As String = afterText.Replace("[DATE]", now.ToString("yyyyMMdd")).Replace("[TIME]", now.ToString("HHmmss")).Replace("[NUM]", number.ToString("D" & digitWidth))
        Dim newName As String
        errorMessage = String.Empty

        If beforeText.StartsWith("[^]") Then
            Dim head As String = beforeText.Substring(3)
            If Not name.StartsWith(head) Then Return String.Empty
            newName = replacement & name.Substring(head.Length)
        ElseIf beforeText.EndsWith("[$]") Then
            Dim tail As String = beforeText.Substring(0, beforeText.Length - 3)
            If Not name.EndsWith(tail) Then Return String.Empty
            newName = name.Substring(0, name.Length - tail.Length) & replacement
        ElseIf name.IndexOf(beforeText) > -1 Then
            newName = name.Replace(beforeText, replacement)
        Else
            Return String.Empty
        End If

        Dim newPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), newName)
        ' The entry itself does not count as taking its own name.
        If newPath <> path AndAlso (If(isFile, System.IO.File.Exists(newPath), System.IO.Directory.Exists(newPath))) Then
            errorMessage = "変更後の名前は既に使われています：" & newPath
            Return String.Empty
        End If
        Return newPath
    End Function

End Class
