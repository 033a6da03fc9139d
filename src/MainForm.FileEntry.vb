' Groups a file's path with its creation and modification timestamps.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Friend Structure FileEntry
        Dim Path As String
        Dim Created As DateTime
        Dim Modified As DateTime
    End Structure
End Class
