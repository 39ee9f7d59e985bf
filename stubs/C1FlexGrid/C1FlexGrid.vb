' Stand-in for ComponentOne's C1FlexGrid control (C1.Win.C1FlexGrid), which NuGet does not serve here.
' A DataGridView does the showing; row 0 is the fixed header row, as in the real grid, and only the
' members that LogViewer's fmMain and modFormFunction use are here. SaveExcel writes a real .xlsx
' through EPPlus.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports OfficeOpenXml

Namespace C1.Win.C1FlexGrid
    Public Enum ClearFlags
        Content = 1
        All = 3
    End Enum

    <Flags()> Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
        ExportMergedRanges = 2
    End Enum

    Public Enum FocusRectEnum
        Heavy
    End Enum

    Public Enum SelectionModeEnum
        Row
    End Enum

    Public Class C1FlexGrid
        Inherits UserControl
        Implements ISupportInitialize

        Friend ReadOnly View As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
                                                      .RowHeadersVisible = False, .ReadOnly = True}

        Public Sub New()
            Controls.Add(View)
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        ''' <summary>
        ''' These six properties only keep the value they are given and change nothing on screen; in
        ''' C1FlexGrid, settings such as AllowFiltering and ExtendLastCol change how the grid shows
        ''' its columns.
        ''' </summary>
        Public Property AutoResize As Boolean
        Public Property AllowFiltering As Boolean
        Public Property ColumnInfo As String
        Public Property ExtendLastCol As Boolean
        Public Property FocusRect As FocusRectEnum
        Public Property Language As Global.C1.Util.Localization.Language

        Public Property DataSource As Object
            Get
                Return View.DataSource
            End Get
            Set(value As Object)
                View.DataSource = value
            End Set
        End Property

        Public Property AutoGenerateColumns As Boolean
            Get
                Return View.AutoGenerateColumns
            End Get
            Set(value As Boolean)
                View.AutoGenerateColumns = value
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return Not View.ReadOnly
            End Get
            Set(value As Boolean)
                View.ReadOnly = Not value
            End Set
        End Property

        Public Property SelectionMode As SelectionModeEnum
            Get
                ' The getter always gives Row, and any value set turns on full-row selection; the
                ' real property returns the mode last set.
                Return SelectionModeEnum.Row
            End Get
            Set(value As SelectionModeEnum)
                View.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End Set
        End Property

        Public Sub AutoSizeCols()
            View.AutoResizeColumns()
        End Sub

        ' Clears the cells from row r1 to r2 and column c1 to c2; row 0, the header, is left as it is.
        Public Sub Clear(flags As ClearFlags, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            ' The flags argument is not read, so ClearFlags.All empties only the cell values here;
            ' in C1FlexGrid, All also clears cell styles and user data.
            For r As Integer = Math.Max(r1, 1) To r2
                For c As Integer = c1 To c2
                    View.Rows(r - 1).Cells(c).Value = Nothing
                Next
            Next
        End Sub

        ' Writes the header (with IncludeFixedCells) and every row, as the grid shows them, to an .xlsx.
        Public Sub SaveExcel(fileName As String, flags As FileFlags)
            Using package As New ExcelPackage()
                Dim sheet As ExcelWorksheet = package.Workbook.Worksheets.Add("Sheet1")
                Dim top As Integer = If(flags.HasFlag(FileFlags.IncludeFixedCells), 1, 0)
                For c As Integer = 0 To View.Columns.Count - 1
                    If top = 1 Then sheet.Cells(1, c + 1).Value = View.Columns(c).HeaderText
                    For r As Integer = 0 To View.Rows.Count - 1
                        Dim cell As DataGridViewCell = View.Rows(r).Cells(c)
                        sheet.Cells(r + top + 1, c + 1).Value = If(TypeOf cell.Value Is DBNull, Nothing, cell.Value)
                        If TypeOf cell.Value Is Date Then sheet.Cells(r + top + 1, c + 1).Style.Numberformat.Format = "yyyy-mm-dd hh:mm:ss"
                    Next
                Next
                package.SaveAs(New IO.FileInfo(fileName))
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Rows of the grid; row 0 is the header, so Count is one more than the data rows.
    Public Class RowCollection
        Private ReadOnly grid As C1FlexGrid

        Friend Sub New(owner As C1FlexGrid)
            grid = owner
        End Sub

        Public Property Count As Integer
            Get
                Return grid.View.Rows.Count + 1
            End Get
            Set(value As Integer)
                If grid.View.DataSource Is Nothing Then
                    grid.View.Rows.Clear()
                    If value > 1 Then grid.View.Rows.Add(value - 1)
                End If
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return grid.View.RowTemplate.Height
            End Get
            Set(value As Integer)
                grid.View.RowTemplate.Height = value
            End Set
        End Property

        Default Public ReadOnly Property Item(r As Integer) As Row
            Get
                Return New Row(grid, r)
            End Get
        End Property
    End Class

    Public Class Row
        Private ReadOnly grid As C1FlexGrid
        Private ReadOnly index As Integer

        Friend Sub New(owner As C1FlexGrid, r As Integer)
            grid = owner
            index = r
        End Sub

        Public Sub Clear(flags As ClearFlags)
            grid.Clear(flags, index, 0, index, grid.Cols.Count - 1)
        End Sub
    End Class

    Public Class ColumnCollection
        Implements IEnumerable(Of Column)
        Private ReadOnly grid As C1FlexGrid

        Friend Sub New(owner As C1FlexGrid)
            grid = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return grid.View.Columns.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Column) Implements IEnumerable(Of Column).GetEnumerator
            Dim list As New List(Of Column)
            For Each c As DataGridViewColumn In grid.View.Columns
                list.Add(New Column(c))
            Next
            Return list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ' One column; Format is the .NET format string that its cells are shown with.
    Public Class Column
        Private ReadOnly col As DataGridViewColumn

        Friend Sub New(c As DataGridViewColumn)
            col = c
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return col.Name
            End Get
        End Property

        Public Property Format As String
            Get
                Return col.DefaultCellStyle.Format
            End Get
            Set(value As String)
                col.DefaultCellStyle.Format = value
            End Set
        End Property
    End Class
End Namespace

Namespace C1.Util.Localization
    Public Enum Language
        Korean
    End Enum
End Namespace
