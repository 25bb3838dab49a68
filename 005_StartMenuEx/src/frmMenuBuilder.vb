''' <summary>
''' Declares a public class whose body here defines no members or state.
''' </summary>
Public Class frmMenuBuilder

End Class
