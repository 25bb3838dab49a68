Namespace Helper
Public Class DirectoryInfoNameSorter
    Inherits System.Collections.Generic.Comparer(Of IO.DirectoryInfo)

    ''' <summary>
    ''' Only Name is compared, so same-named folders in different parents tie at zero; a Nothing
    ''' argument throws.
    ''' </summary>
    Public Overloads Overrides Function Compare(ByVal x As System.IO.DirectoryInfo, ByVal y As System.IO.DirectoryInfo) As Integer
        ' String.Compare without options is culture-sensitive and case-sensitive.
        Return String.Compare(x.Name, y.Name)
    End Function
End Class
End Namespace
