Imports System.IO

''' <summary>
''' Text and file-name helpers shared by the screens.
''' </summary>
Public Class LibreriasRO

    ''' <summary>
    ''' The words of a text, split at blanks and tabs, without empty entries. "  tornillo  8mm"
    ''' gives "tornillo" and "8mm"; an empty text gives an empty list.
    ''' </summary>
    Public Shared Function SeparaPalabras(ByVal sTexto As String) As List(Of String)
        Return New List(Of String)(If(sTexto, "").Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' The file name of a path, without its folder. Both "\" and "/" separate folders.
    ''' </summary>
    Public Shared Function SoloArchivo(ByVal sRuta As String) As String
        Dim iPos As Integer = If(sRuta, "").LastIndexOfAny(New Char() {"\"c, "/"c})
        Return If(sRuta, "").Substring(iPos + 1)
    End Function

    ''' <summary>
    ''' A file name without its extension (the text after its last dot).
    ''' </summary>
    Public Shared Function SoloNombreArchivo(ByVal sArchivo As String) As String
        Return Path.GetFileNameWithoutExtension(SoloArchivo(sArchivo))
    End Function

End Class
