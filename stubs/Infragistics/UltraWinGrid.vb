' Stand-in for the Infragistics grid (Infragistics.Win, Infragistics.Win.UltraWinGrid) and its
' Excel exporter, with what the forms' designers set and the two ExcelExport subs call. The
' grid is a hidden Control that holds a DataSource; the exporter writes that data into a .xls
' file with NPOI.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports NPOI.HSSF.UserModel

Namespace Infragistics.Win

    Public Enum UIElementBorderStyle
        Solid
        Dotted
    End Enum

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum GradientStyle
        None
        Vertical
        Horizontal
    End Enum

    Public Enum GradientAlignment
        [Default]
        Element
    End Enum

    Public Enum TextTrimming
        [Default]
        EllipsisCharacter
    End Enum

    Public Enum HeaderStyle
        [Default]
        WindowsXPCommand
    End Enum

    Public Class Appearance
        Public BackColor As Color
        Public BackColor2 As Color
        Public BorderColor As Color
        Public ForeColor As Color
        Public BackGradientStyle As GradientStyle
        Public BackGradientAlignment As GradientAlignment
        Public TextTrimming As TextTrimming
        Public TextHAlignAsString As String
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinGrid

    Public Enum CellClickAction
        [Default]
        EditAndSelectText
    End Enum

    Public Enum HeaderClickAction
        [Default]
        SortMulti
    End Enum

    Public Enum ScrollBounds
        ScrollToLastItem
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum

    Public Enum ViewStyleBand
        Vertical
        OutlookGroupBy
    End Enum

    Public Class GroupByBox
        Public Appearance As Infragistics.Win.Appearance
        Public BandLabelAppearance As Infragistics.Win.Appearance
        Public PromptAppearance As Infragistics.Win.Appearance
        Public BorderStyle As Infragistics.Win.UIElementBorderStyle
    End Class

    Public Class UltraGridOverride
        Public ActiveCellAppearance As Infragistics.Win.Appearance
        Public ActiveRowAppearance As Infragistics.Win.Appearance
        Public CardAreaAppearance As Infragistics.Win.Appearance
        Public CellAppearance As Infragistics.Win.Appearance
        Public GroupByRowAppearance As Infragistics.Win.Appearance
        Public HeaderAppearance As Infragistics.Win.Appearance
        Public RowAppearance As Infragistics.Win.Appearance
        Public TemplateAddRowAppearance As Infragistics.Win.Appearance
        Public BorderStyleCell As Infragistics.Win.UIElementBorderStyle
        Public BorderStyleRow As Infragistics.Win.UIElementBorderStyle
        Public CellClickAction As CellClickAction
        Public CellPadding As Integer
        Public HeaderClickAction As HeaderClickAction
        Public HeaderStyle As Infragistics.Win.HeaderStyle
        Public RowSelectors As Infragistics.Win.DefaultableBoolean
    End Class

    Public Class UltraGridLayout
        Public Appearance As Infragistics.Win.Appearance
        Public BorderStyle As Infragistics.Win.UIElementBorderStyle
        Public CaptionVisible As Infragistics.Win.DefaultableBoolean
        Public ReadOnly GroupByBox As New GroupByBox
        Public ReadOnly Override As New UltraGridOverride
        Public MaxColScrollRegions As Integer
        Public MaxRowScrollRegions As Integer
        Public ScrollBounds As ScrollBounds
        Public ScrollStyle As ScrollStyle
        Public ViewStyleBand As ViewStyleBand
    End Class

    Public Class UltraGrid
        Inherits Control
        Implements ISupportInitialize

        Public DataSource As Object
        Public ReadOnly DisplayLayout As New UltraGridLayout

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' The bound data as one table: a DataSet's first table, or the DataTable itself.
        Friend Function Table() As DataTable
            If TypeOf DataSource Is DataSet Then Return CType(DataSource, DataSet).Tables(0)
            Return CType(DataSource, DataTable)
        End Function
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinGrid.ExcelExport

    Public Class UltraGridExcelExporter
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ' A header row with the column names, then a row per data row: numbers as numbers,
        ' the rest as text.
        Public Sub Export(ByVal grid As UltraGrid, ByVal strFileName As String)
            Dim table As DataTable = grid.Table()
            Dim workbook As New HSSFWorkbook()
            Dim sheet As NPOI.SS.UserModel.ISheet = workbook.CreateSheet(If(table.TableName = "", "Sheet1", table.TableName))
            Dim header As NPOI.SS.UserModel.IRow = sheet.CreateRow(0)
            For c As Integer = 0 To table.Columns.Count - 1
                header.CreateCell(c).SetCellValue(table.Columns(c).ColumnName)
            Next
            For r As Integer = 0 To table.Rows.Count - 1
                Dim row As NPOI.SS.UserModel.IRow = sheet.CreateRow(r + 1)
                For c As Integer = 0 To table.Columns.Count - 1
                    Dim value As Object = table.Rows(r)(c)
                    If TypeOf value Is DBNull Then Continue For
                    If TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Short OrElse TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single Then
                        row.CreateCell(c).SetCellValue(Convert.ToDouble(value))
                    Else
                        row.CreateCell(c).SetCellValue(Convert.ToString(value))
                    End If
                Next
            Next
            Using file As New IO.FileStream(strFileName, IO.FileMode.Create)
                workbook.Write(file)
            End Using
        End Sub
    End Class

End Namespace
