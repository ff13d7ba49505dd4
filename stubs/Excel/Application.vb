' Stand-in for Microsoft.Office.Interop.Excel Application, Workbooks, Workbook and Sheets (Excel's COM interop): workbooks in memory, read through NPOI.
Imports System.IO
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Application
        Private mVisible As Boolean

        Public ReadOnly Property Workbooks As Workbooks
        Public Property ActiveWorkbook As Workbook
        Public Property Selection As Range
        Public Property ActiveCell As Range
        Public Property PrintCommunication As Boolean

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        ' Showing Excel to the user: each open workbook is written as .xlsx to the temp folder and its path printed.
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If value Then
                    For Each oLibro As Workbook In Workbooks.Libros
                        Console.WriteLine(oLibro.GuardaTemporal())
                    Next
                End If
            End Set
        End Property

        Public Function InchesToPoints(ByVal Inches As Double) As Double
            Return Inches * 72
        End Function

        Public Sub Quit()
            Workbooks.Libros.Clear()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly mApp As Application
        Private mNuevos As Integer
        Friend ReadOnly Libros As New List(Of Workbook)

        Friend Sub New(ByVal oApp As Application)
            mApp = oApp
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Workbook
            Get
                ' Only a 1-based number is taken here; Excel's Workbooks also accepts a workbook's
                ' name as the index.
                Return Libros(Index - 1)
            End Get
        End Property

        Public Function Add() As Workbook
            mNuevos += 1
            Dim oLibro As New Workbook(mApp, "Libro" & mNuevos.ToString)
            oLibro.Worksheets.Hojas.Add(New Worksheet(oLibro, "Hoja1"))
            Return Activa(oLibro)
        End Function

        Public Function Open(ByVal Filename As String) As Workbook
            Dim oLibro As New Workbook(mApp, Path.GetFileNameWithoutExtension(Filename))
            Dim oArchivo As IWorkbook
            Using oStream As FileStream = File.OpenRead(Filename)
                oArchivo = WorkbookFactory.Create(oStream)
            End Using
            For i As Integer = 0 To oArchivo.NumberOfSheets - 1
                oLibro.Worksheets.Hojas.Add(New Worksheet(oLibro, oArchivo.GetSheetAt(i)))
            Next
            oLibro.ActiveSheet = oLibro.Worksheets(oArchivo.ActiveSheetIndex + 1)
            Return Activa(oLibro)
        End Function

        Private Function Activa(ByVal oLibro As Workbook) As Workbook
            Libros.Add(oLibro)
            mApp.ActiveWorkbook = oLibro
            Return oLibro
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Nombre As String
        Private mActiva As Worksheet

        Public ReadOnly Property Worksheets As New Sheets
        ''' <summary>
        ''' Saved is a plain flag that no edit here changes; in Excel it turns False once the
        ''' workbook is changed.
        ''' </summary>
        Public Property Saved As Boolean

        Friend Sub New(ByVal oApp As Application, ByVal sNombre As String)
            App = oApp
            Nombre = sNombre
        End Sub

        Public Property ActiveSheet As Worksheet
            Get
                If mActiva Is Nothing Then Return Worksheets(1)
                Return mActiva
            End Get
            Friend Set(ByVal value As Worksheet)
                mActiva = value
            End Set
        End Property

        ''' <summary>
        ''' SaveChanges is ignored and nothing is written; in Excel, True saves the workbook before
        ''' it closes, and leaving it out on a changed workbook can prompt the user.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            App.Workbooks.Libros.Remove(Me)
            If App.ActiveWorkbook Is Me Then App.ActiveWorkbook = App.Workbooks.Libros.LastOrDefault()
        End Sub

        ' Writes the cell values (no formatting) as .xlsx in the temp folder and returns the path.
        Friend Function GuardaTemporal() As String
            Dim sArchivo As String = Path.Combine(Path.GetTempPath(), Nombre & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".xlsx")
            Dim oArchivo As New XSSFWorkbook()
            Dim oFecha As ICellStyle = oArchivo.CreateCellStyle()
            oFecha.DataFormat = oArchivo.CreateDataFormat().GetFormat("dd-mm-yyyy")
            For Each oHoja As Worksheet In Worksheets.Hojas
                Dim oSheet As ISheet = oArchivo.CreateSheet(oHoja.Nombre)
                For Each kFila In oHoja.Filas
                    Dim oRow As IRow = oSheet.CreateRow(kFila.Key - 1)
                    For Each kCelda In kFila.Value
                        Dim oCell As ICell = oRow.CreateCell(kCelda.Key - 1)
                        Dim v As Object = kCelda.Value
                        If TypeOf v Is Double Then
                            oCell.SetCellValue(CDbl(v))
                        ElseIf TypeOf v Is Date Then
                            oCell.SetCellValue(CDate(v))
                            oCell.CellStyle = oFecha
                        ElseIf TypeOf v Is Boolean Then
                            oCell.SetCellValue(CBool(v))
                        Else
                            oCell.SetCellValue(CStr(v))
                        End If
                    Next
                Next
            Next
            Using oStream As FileStream = File.Create(sArchivo)
                oArchivo.Write(oStream)
            End Using
            Return sArchivo
        End Function
    End Class

    Public Class Sheets
        Friend ReadOnly Hojas As New List(Of Worksheet)

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Worksheet
            Get
                ' Only a 1-based number is taken; Excel's Sheets also accepts a sheet's name.
                Return Hojas(Index - 1)
            End Get
        End Property
    End Class

End Namespace
