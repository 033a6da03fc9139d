''' <summary>
''' The orders of 連番の並び順 that decide which entry gets which [NUM]: by path, creation time or
''' last write time, ascending or descending.
''' </summary>
Friend Class SortComparers

    ''' <summary>
    ''' One shared instance on which the compare methods can be called.
    ''' </summary>
    Friend Shared ReadOnly Instance As New SortComparers

    Friend Function ComparePathAscending(ByVal x As MainForm.FileEntry, ByVal y As MainForm.FileEntry) As Integer
        ' String.Compare without a comparison type is culture-aware and case-sensitive, so this
        ' order can differ from the ordinal order FormSession.Names uses.
        Return String.Compare(x.Path, y.Path)
    End Function

    Friend Function ComparePathDescending(ByVal x As MainForm.FileEntry, ByVal y As MainForm.FileEntry) As Integer
        ' Each descending order swaps the arguments of its ascending twin rather than negating the
        ' result, so ties still give 0.
        Return ComparePathAscending(y, x)
    End Function

    Friend Function CompareCreatedAscending(ByVal x As MainForm.FileEntry, ByVal y As MainForm.FileEntry) As Integer
        Return x.Created.CompareTo(y.Created)
    End Function

    Friend Function CompareCreatedDescending(ByVal x As MainForm.FileEntry, ByVal y As MainForm.FileEntry) As Integer
        Return CompareCreatedAscending(y, x)
    End Function

    Friend Function CompareModifiedAscending(ByVal x As MainForm.FileEntry, ByVal y As MainForm.FileEntry) As Integer
        Return x.Modified.CompareTo(y.Modified)
    End Function

    Friend Function CompareModifiedDescending(ByVal x As MainForm.FileEntry, ByVal y As MainForm.FileEntry) As Integer
        Return CompareModifiedAscending(y, x)
    End Function

End Class
