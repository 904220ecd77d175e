''' <summary>
''' Two catalogue entries are the same folder when their full names match.
''' </summary>
Public Class MyDirectoryInfoClassComparer
    Implements IEqualityComparer(Of MyDirectoryInfoClass)

    Public Overloads Function Equals(ByVal x As MyDirectoryInfoClass, ByVal y As MyDirectoryInfoClass) As Boolean Implements IEqualityComparer(Of MyDirectoryInfoClass).Equals
        Return x.MyDirectoryInfo.FullName = y.MyDirectoryInfo.FullName
    End Function

    Public Overloads Function GetHashCode(ByVal obj As MyDirectoryInfoClass) As Integer Implements IEqualityComparer(Of MyDirectoryInfoClass).GetHashCode
        Return obj.MyDirectoryInfo.FullName.GetHashCode
    End Function
End Class
