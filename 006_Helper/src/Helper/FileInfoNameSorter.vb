' Orders FileInfo objects by name using String.Compare, which is culture-sensitive and
' case-sensitive.
Namespace Helper
Public Class FileInfoNameSorter
	Inherits System.Collections.Generic.Comparer(Of System.IO.FileInfo)

	Public Overloads Overrides Function Compare(ByVal x As System.IO.FileInfo, ByVal y As System.IO.FileInfo) As Integer
		Return String.Compare(x.Name, y.Name)
	End Function
End Class
End Namespace
