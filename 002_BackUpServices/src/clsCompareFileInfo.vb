''' <summary>
''' Orders FileInfo entries by full name, so that two listings of one folder compare position by
''' position in IsFolderToBeBackup.
''' </summary>
Public Class clsCompareFileInfo
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(CType(x, System.IO.FileInfo).FullName, CType(y, System.IO.FileInfo).FullName)
    End Function
End Class
