''' <summary>
''' Declares an assembly-internal class with no fields, methods or behavior.
''' </summary>
Friend Class frmMenuDesigner

End Class
