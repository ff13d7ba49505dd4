' Stand-in for Microsoft.Office.Interop.Excel Range, Font and Borders (Excel's COM interop): values live in the Worksheet; formatting is accepted and changes nothing.
Imports System.Globalization

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly Hoja As Worksheet
        Friend Fila1, Col1, Fila2, Col2 As Integer

        Public Property HorizontalAlignment As Object
        Public Property ColumnWidth As Object
        Public Property NumberFormat As Object
        Public Property Style As Object
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Borders As New Borders

        ' Address as "A1", "A1:D9" or "B:B" (a whole column).
        Friend Sub New(ByVal oHoja As Worksheet, ByVal sDireccion As String)
            Hoja = oHoja
            Dim aPartes() As String = sDireccion.Split(":"c)
            LeeCelda(aPartes(0), Fila1, Col1, 1)
            LeeCelda(aPartes(aPartes.Length - 1), Fila2, Col2, If(aPartes.Length = 1, 1, Worksheet.MaxFilas))
            If Fila2 < Fila1 Then Dim t As Integer = Fila1 : Fila1 = Fila2 : Fila2 = t
            If Col2 < Col1 Then Dim t As Integer = Col1 : Col1 = Col2 : Col2 = t
        End Sub

        Private Sub New(ByVal oHoja As Worksheet, ByVal iFila As Integer, ByVal iCol As Integer)
            Hoja = oHoja
            Fila1 = iFila : Fila2 = iFila
            Col1 = iCol : Col2 = iCol
        End Sub

        Private Shared Sub LeeCelda(ByVal sCelda As String, ByRef iFila As Integer, ByRef iCol As Integer, ByVal iSinFila As Integer)
            Dim i As Integer = 0
            iCol = 0
            sCelda = sCelda.Trim().ToUpper()
            Do While i < sCelda.Length AndAlso Char.IsLetter(sCelda(i))
                iCol = iCol * 26 + (AscW(sCelda(i)) - AscW("A"c) + 1)
                i += 1
            Loop
            iFila = If(i < sCelda.Length, CInt(sCelda.Substring(i)), iSinFila)
        End Sub

        ' The value of the first cell; setting it fills every cell of the range, as Excel turns
        ' what is typed: numeric text becomes a number, "" empties the cell.
        Public Property Value As Object
            Get
                Return Hoja.Celda(Fila1, Col1)
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    value = Nothing
                ElseIf TypeOf value Is String Then
                    Dim d As Double
                    If Double.TryParse(CStr(value), NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, d) Then value = d
                ElseIf Not (TypeOf value Is Date OrElse TypeOf value Is Boolean) AndAlso IsNumeric(value) Then
                    value = CDbl(value)
                End If
                For iFila As Integer = Fila1 To Fila2
                    For iCol As Integer = Col1 To Col2
                        Hoja.Celda(iFila, iCol) = value
                    Next
                Next
            End Set
        End Property

        Public Property Formula As Object
            Get
                Return Value
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Fila1
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public Sub [Select]()
            Hoja.Libro.App.Selection = Me
            Hoja.Libro.App.ActiveCell = New Range(Hoja, Fila1, Col1)
        End Sub

        ' Ctrl+Down from the first cell: to the last filled cell of its block, or to the next
        ' filled cell below, or to the sheet's last row.
        Public Function [End](ByVal Direction As XlDirection) As Range
            Dim iFila As Integer = Fila1
            If Hoja.Celda(iFila, Col1) IsNot Nothing AndAlso Hoja.Celda(iFila + 1, Col1) IsNot Nothing Then
                Do While Hoja.Celda(iFila + 1, Col1) IsNot Nothing
                    iFila += 1
                Loop
            Else
                Do
                    iFila += 1
                    If iFila > Hoja.UltimaFila Then iFila = Worksheet.MaxFilas
                Loop Until iFila = Worksheet.MaxFilas OrElse Hoja.Celda(iFila, Col1) IsNot Nothing
            End If
            Return New Range(Hoja, iFila, Col1)
        End Function

        ' The filter itself is not kept; AutoFilter.Sort works on the sheet's data.
        Public Sub AutoFilter()
        End Sub
    End Class

    Public Class Font
        Public Property Bold As Object
        Public Property Size As Object
    End Class

    Public Class Borders
        Public Property LineStyle As Object

        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border
            End Get
        End Property
    End Class

    Public Class Border
        Public Property LineStyle As Object
        Public Property ColorIndex As Object
        Public Property TintAndShade As Object
        Public Property Weight As Object
    End Class

End Namespace
