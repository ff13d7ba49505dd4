' Stand-in for Microsoft.Office.Interop.Excel Worksheet, AutoFilter, Sort and PageSetup (Excel's COM interop): cells in memory, sorting done here.
Imports NPOI.SS.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend Const MaxFilas As Integer = 1048576
        Friend ReadOnly Libro As Workbook
        Friend ReadOnly Nombre As String
        ' Row number -> (column number -> value); an empty cell has no entry.
        Friend Filas As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, Object))

        Public ReadOnly Property AutoFilter As AutoFilter
        Public ReadOnly Property PageSetup As New PageSetup

        Friend Sub New(ByVal oLibro As Workbook, ByVal sNombre As String)
            Libro = oLibro
            Nombre = sNombre
            ' The AutoFilter object exists from the start here, so AutoFilter.Sort always works;
            ' Excel's Worksheet.AutoFilter gives Nothing while no filter is on.
            AutoFilter = New AutoFilter(Me)
        End Sub

        ' Copies the values of a sheet read by NPOI: numbers as Double, date-formatted numbers as Date, text, booleans.
        Friend Sub New(ByVal oLibro As Workbook, ByVal oSheet As ISheet)
            Me.New(oLibro, oSheet.SheetName)
            For Each oRow As IRow In oSheet
                For Each oCell As ICell In oRow.Cells
                    Dim oTipo As CellType = oCell.CellType
                    If oTipo = CellType.Formula Then oTipo = oCell.CachedFormulaResultType
                    Select Case oTipo
                        Case CellType.Numeric
                            If DateUtil.IsCellDateFormatted(oCell) Then
                                Celda(oCell.RowIndex + 1, oCell.ColumnIndex + 1) = oCell.DateCellValue
                            Else
                                Celda(oCell.RowIndex + 1, oCell.ColumnIndex + 1) = oCell.NumericCellValue
                            End If
                        Case CellType.String
                            If oCell.StringCellValue <> "" Then Celda(oCell.RowIndex + 1, oCell.ColumnIndex + 1) = oCell.StringCellValue
                        Case CellType.Boolean
                            Celda(oCell.RowIndex + 1, oCell.ColumnIndex + 1) = oCell.BooleanCellValue
                    End Select
                Next
            Next
        End Sub

        ''' <summary>
        ''' Only one address string is taken; Excel's Worksheet.Range also takes a second cell
        ''' argument, and Range objects as well as text.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As String) As Range
            Get
                Return New Range(Me, Cell1)
            End Get
        End Property

        Friend Property Celda(ByVal iFila As Integer, ByVal iColumna As Integer) As Object
            Get
                Dim oFila As SortedDictionary(Of Integer, Object) = Nothing
                Dim v As Object = Nothing
                If Filas.TryGetValue(iFila, oFila) Then oFila.TryGetValue(iColumna, v)
                Return v
            End Get
            Set(ByVal value As Object)
                Dim oFila As SortedDictionary(Of Integer, Object) = Nothing
                If Not Filas.TryGetValue(iFila, oFila) Then
                    If value Is Nothing Then Exit Property
                    oFila = New SortedDictionary(Of Integer, Object)
                    Filas(iFila) = oFila
                End If
                If value Is Nothing Then oFila.Remove(iColumna) Else oFila(iColumna) = value
            End Set
        End Property

        Friend ReadOnly Property UltimaFila As Integer
            Get
                Return If(Filas.Count = 0, 0, Filas.Keys.Last())
            End Get
        End Property
    End Class

    Public Class AutoFilter
        Public ReadOnly Property Sort As Sort

        Friend Sub New(ByVal oHoja As Worksheet)
            Sort = New Sort(oHoja)
        End Sub
    End Class

    Public Class Sort
        Private ReadOnly mHoja As Worksheet

        Public ReadOnly Property SortFields As New SortFields
        Public Property Header As XlYesNoGuess
        Public Property MatchCase As Boolean
        Public Property Orientation As Object
        Public Property SortMethod As Object

        Friend Sub New(ByVal oHoja As Worksheet)
            mHoja = oHoja
        End Sub

        ' Sorts the rows of the sheet's data (row 1 down to the last filled row, or to the keys' last row as the
        ' filter's range ends there; row 1 stays when Header is xlYes),
        ' ascending by the key columns in order: numbers and dates, then text ignoring case, then booleans, blanks last.
        Public Sub Apply()
            Dim iDesde As Integer = If(Header = XlYesNoGuess.xlYes, 2, 1)
            Dim iHasta As Integer = mHoja.UltimaFila
            For Each oCampo As SortField In SortFields.Campos
                iHasta = Math.Min(iHasta, oCampo.Key.Fila2)
            Next
            Dim aFilas As New List(Of Integer)
            For i As Integer = iDesde To iHasta
                aFilas.Add(i)
            Next
            Dim aOrden As List(Of Integer) = aFilas.OrderBy(Function(i) i, Comparer(Of Integer).Create(AddressOf ComparaFilas)).ToList()
            Dim aCopia As New Dictionary(Of Integer, SortedDictionary(Of Integer, Object))
            For Each i As Integer In aFilas
                If mHoja.Filas.ContainsKey(i) Then aCopia(i) = mHoja.Filas(i)
                mHoja.Filas.Remove(i)
            Next
            For k As Integer = 0 To aOrden.Count - 1
                If aCopia.ContainsKey(aOrden(k)) Then mHoja.Filas(aFilas(k)) = aCopia(aOrden(k))
            Next
        End Sub

        Private Function ComparaFilas(ByVal iFila1 As Integer, ByVal iFila2 As Integer) As Integer
            For Each oCampo As SortField In SortFields.Campos
                Dim iRes As Integer = ComparaValores(mHoja.Celda(iFila1, oCampo.Key.Col1), mHoja.Celda(iFila2, oCampo.Key.Col1))
                If iRes <> 0 Then Return iRes
            Next
            Return iFila1.CompareTo(iFila2)
        End Function

        Private Function ComparaValores(ByVal v1 As Object, ByVal v2 As Object) As Integer
            Dim iRes As Integer = Clase(v1).CompareTo(Clase(v2))
            If iRes <> 0 OrElse v1 Is Nothing Then Return iRes
            If TypeOf v1 Is String Then
                Return String.Compare(CStr(v1), CStr(v2), Not MatchCase)
            End If
            Return Numero(v1).CompareTo(Numero(v2))
        End Function

        Private Shared Function Clase(ByVal v As Object) As Integer
            If v Is Nothing Then Return 3
            If TypeOf v Is String Then Return 1
            If TypeOf v Is Boolean Then Return 2
            Return 0
        End Function

        Private Shared Function Numero(ByVal v As Object) As Double
            If TypeOf v Is Date Then Return CDate(v).ToOADate()
            Return CDbl(v)
        End Function
    End Class

    Public Class SortFields
        Friend ReadOnly Campos As New List(Of SortField)

        Public Sub Clear()
            Campos.Clear()
        End Sub

        Public Function Add(ByVal Key As Range, Optional ByVal SortOn As Object = Nothing, Optional ByVal Order As Object = Nothing, Optional ByVal CustomOrder As Object = Nothing, Optional ByVal DataOption As Object = Nothing) As SortField
            ' SortOn, Order, CustomOrder and DataOption are ignored, so every key sorts ascending
            ' by value; in Excel, Order xlDescending sorts that key from highest to lowest.
            Dim oCampo As New SortField(Key)
            Campos.Add(oCampo)
            Return oCampo
        End Function
    End Class

    Public Class SortField
        Friend ReadOnly Key As Range

        Friend Sub New(ByVal oKey As Range)
            Key = oKey
        End Sub
    End Class

    ' Page setup is accepted and changes nothing.
    Public Class PageSetup
        Public Property PrintTitleRows As Object
        Public Property PrintTitleColumns As Object
        Public Property PrintArea As Object
        Public Property LeftHeader As Object
        Public Property CenterHeader As Object
        Public Property RightHeader As Object
        Public Property LeftFooter As Object
        Public Property CenterFooter As Object
        Public Property RightFooter As Object
        Public Property LeftMargin As Object
        Public Property RightMargin As Object
        Public Property TopMargin As Object
        Public Property BottomMargin As Object
        Public Property HeaderMargin As Object
        Public Property FooterMargin As Object
        Public Property PrintHeadings As Object
        Public Property PrintGridlines As Object
        Public Property PrintComments As Object
        Public Property PrintQuality As Object
        Public Property CenterHorizontally As Object
        Public Property CenterVertically As Object
        Public Property Orientation As Object
        Public Property Draft As Object
        Public Property PaperSize As Object
        Public Property FirstPageNumber As Object
        Public Property Order As Object
        Public Property BlackAndWhite As Object
        Public Property Zoom As Object
        Public Property PrintErrors As Object
        Public Property OddAndEvenPagesHeaderFooter As Object
        Public Property DifferentFirstPageHeaderFooter As Object
        Public Property ScaleWithDocHeaderFooter As Object
        Public Property AlignMarginsHeaderFooter As Object
        Public ReadOnly Property EvenPage As New Page
        Public ReadOnly Property FirstPage As New Page
    End Class

    Public Class Page
        Public ReadOnly Property LeftHeader As New HeaderFooter
        Public ReadOnly Property CenterHeader As New HeaderFooter
        Public ReadOnly Property RightHeader As New HeaderFooter
        Public ReadOnly Property LeftFooter As New HeaderFooter
        Public ReadOnly Property CenterFooter As New HeaderFooter
        Public ReadOnly Property RightFooter As New HeaderFooter
    End Class

    Public Class HeaderFooter
        Public Property Text As Object
    End Class

End Namespace
