Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes INI text files ([Seccion] lines followed by Clave=Valor lines) as the Windows
''' profile functions do: section and key names compare without regard to case, a missing file,
''' section or key reads as the default (without trailing blanks), and writing creates the folder and the file as needed.
''' </summary>
Public Class cIniArray

    Public Function IniGet(ByVal sFileName As String, ByVal sSection As String, ByVal sKeyName As String, Optional ByVal sDefault As String = "") As String
        Dim Lineas As List(Of String) = LeeLineas(sFileName)
        Dim iSeccion As Integer = BuscaSeccion(Lineas, sSection)
        Dim iClave As Integer

        ' Like GetPrivateProfileString, trailing blanks of the default are dropped, so a default
        ' of " " reads as "".
        sDefault = If(sDefault, "").TrimEnd(" "c)
        If iSeccion < 0 Then Return sDefault
        iClave = BuscaClave(Lineas, iSeccion, sKeyName)
        If iClave < 0 Then Return sDefault

        Return ValorLinea(Lineas(iClave))
    End Function

    Public Sub IniWrite(ByVal sFileName As String, ByVal sSection As String, ByVal sKeyName As String, ByVal sValue As String)
        Dim Lineas As List(Of String) = LeeLineas(sFileName)
        Dim iSeccion As Integer = BuscaSeccion(Lineas, sSection)
        Dim iClave As Integer

        If iSeccion < 0 Then
            Lineas.Add("[" & sSection & "]")
            Lineas.Add(sKeyName & "=" & sValue)
        Else
            iClave = BuscaClave(Lineas, iSeccion, sKeyName)
            If iClave >= 0 Then
                Lineas(iClave) = sKeyName & "=" & sValue
            Else
                Lineas.Insert(FinSeccion(Lineas, iSeccion), sKeyName & "=" & sValue)
            End If
        End If

        GrabaLineas(sFileName, Lineas)
    End Sub

    Public Sub IniDeleteSection(ByVal sFileName As String, ByVal sSection As String)
        Dim Lineas As List(Of String) = LeeLineas(sFileName)
        Dim iSeccion As Integer = BuscaSeccion(Lineas, sSection)

        If iSeccion < 0 Then Exit Sub
        Lineas.RemoveRange(iSeccion, FinSeccion(Lineas, iSeccion) - iSeccion)
        GrabaLineas(sFileName, Lineas)
    End Sub

    Private Function LeeLineas(ByVal sFileName As String) As List(Of String)
        Dim Lineas As New List(Of String)
        Dim sLinea As String

        If Not File.Exists(sFileName) Then Return Lineas

        ' Opened with ReadWrite sharing so a file that another part of the program still holds
        ' open can be read.
        Using Lector As New StreamReader(New FileStream(sFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Encoding.UTF8)
            sLinea = Lector.ReadLine()
            Do While sLinea IsNot Nothing
                Lineas.Add(sLinea)
                sLinea = Lector.ReadLine()
            Loop
        End Using

        Return Lineas
    End Function

    Private Sub GrabaLineas(ByVal sFileName As String, ByVal Lineas As List(Of String))
        Dim sCarpeta As String = Path.GetDirectoryName(sFileName)

        If sCarpeta <> "" AndAlso Not Directory.Exists(sCarpeta) Then Directory.CreateDirectory(sCarpeta)

        Try
            File.WriteAllLines(sFileName, Lineas.ToArray)
        Catch ex As IOException
            ' A file made with File.CreateText and never closed (FrmGestionCartera does this with
            ' Metas.dat) stays locked until its writer is finalized.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            File.WriteAllLines(sFileName, Lineas.ToArray)
        End Try
    End Sub

    Private Function BuscaSeccion(ByVal Lineas As List(Of String), ByVal sSection As String) As Integer
        Dim sLinea As String

        For i As Integer = 0 To Lineas.Count - 1
            sLinea = Lineas(i).Trim
            If sLinea.StartsWith("[") AndAlso sLinea.EndsWith("]") Then
                If String.Compare(sLinea.Substring(1, sLinea.Length - 2).Trim, sSection.Trim, True) = 0 Then Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' The index of the line after the last line of the section that starts at iSeccion, which
    ''' is the next section header or the end of the file. Blank lines at its end are left out.
    ''' </summary>
    Private Function FinSeccion(ByVal Lineas As List(Of String), ByVal iSeccion As Integer) As Integer
        Dim iFin As Integer = iSeccion + 1

        Do While iFin < Lineas.Count AndAlso Not Lineas(iFin).Trim.StartsWith("[")
            iFin += 1
        Loop
        Do While iFin > iSeccion + 1 AndAlso Lineas(iFin - 1).Trim = ""
            iFin -= 1
        Loop

        Return iFin
    End Function

    Private Function BuscaClave(ByVal Lineas As List(Of String), ByVal iSeccion As Integer, ByVal sKeyName As String) As Integer
        Dim iPos As Integer

        For i As Integer = iSeccion + 1 To FinSeccion(Lineas, iSeccion) - 1
            iPos = Lineas(i).IndexOf("="c)
            If iPos > 0 AndAlso String.Compare(Lineas(i).Substring(0, iPos).Trim, sKeyName.Trim, True) = 0 Then Return i
        Next

        Return -1
    End Function

    Private Function ValorLinea(ByVal sLinea As String) As String
        Dim sValor As String = sLinea.Substring(sLinea.IndexOf("="c) + 1).Trim

        ' The profile functions drop one pair of quotes around a value.
        If sValor.Length >= 2 AndAlso sValor.StartsWith("""") AndAlso sValor.EndsWith("""") Then
            sValor = sValor.Substring(1, sValor.Length - 2)
        End If

        Return sValor
    End Function

End Class
