' Reads a Windows dial-up phonebook file and returns the name of each bracketed section in it, in
' file order. The copy under common application data is preferred over the one in the system
' folder. The result is Nothing when neither file exists or when no line holds both brackets.
Option Explicit On 

Namespace smx.Networking
Public Class Connections

  Public Shared Function GetConnectionNames() As String()

    Dim Filename1 As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Microsoft\Network\Connections\Pbk\Rasphone.pbk"
    Dim Filename2 As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\ras\rasphone.pbk"
    Dim Filename As String = Nothing
    If IO.File.Exists(Filename1) Then
      Filename = Filename1
    ElseIf IO.File.Exists(Filename2) Then
      Filename = Filename2
    End If

    ' When neither file was found, Filename is still Nothing, File.Exists gives False, and the
    ' Else branch returns Nothing.
    If IO.File.Exists(Filename) Then
      Dim sr As New IO.StreamReader(Filename)
      Dim Line As String
      Dim name As String
      Dim names() As String = Nothing
      Dim i As Integer
      While sr.Peek <> -1
        Line = sr.ReadLine()
        If Line.IndexOf("[") <> -1 AndAlso Line.IndexOf("]") <> -1 Then
          ' Takes the text after the first "[" and cuts it at the next "]", so "[Home]" yields
          ' "Home".
          name = Line.Substring(Line.IndexOf("[") + 1)
          name = name.Substring(0, name.IndexOf("]"))
          ' While names is Nothing, i stays 0, so the first name lands at index 0 and each later one
          ' grows the array by one.
          If names IsNot Nothing Then
            i = names.Length
          End If
          ReDim Preserve names(i)
          names(i) = name
        End If
      End While
      sr.Close()
      Return names
    Else
      Return Nothing
    End If
  End Function

End Class
End Namespace
