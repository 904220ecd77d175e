''' <summary>
''' Two file entries are the same file when their full names match.
''' </summary>
Public Class FileInfoComparer
    Implements IEqualityComparer(Of IO.FileInfo)

    Public Overloads Function Equals(ByVal x As IO.FileInfo, ByVal y As IO.FileInfo) As Boolean Implements IEqualityComparer(Of IO.FileInfo).Equals
        Return x.FullName = y.FullName
    End Function

    Public Overloads Function GetHashCode(ByVal obj As IO.FileInfo) As Integer Implements IEqualityComparer(Of IO.FileInfo).GetHashCode
        Return obj.FullName.GetHashCode
    End Function
End Class
