' Orders FileInfo objects by creation time, oldest first, for sorting file lists.
Namespace Helper
Public Class FileInfoDateSorter
	Inherits Collections.Generic.Comparer(Of IO.FileInfo)

	Public Overloads Overrides Function Compare(ByVal x As System.IO.FileInfo, ByVal y As System.IO.FileInfo) As Integer
		Return Date.Compare(x.CreationTime, y.CreationTime)
	End Function
End Class
End Namespace
