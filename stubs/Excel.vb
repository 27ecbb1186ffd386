' Stand-in for Microsoft Excel and its interop assembly, which can't run here. It holds only the
' members that Form1 calls. Workbooks.Open reads the first sheet of a .xls file with NPOI, and
' Visible shows that sheet in a window of its own, where the user selects cells. Each Application
' has its own window and values. Nothing is saved.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports NPOI.SS.UserModel

''' <summary>
''' One Excel instance. CreateObject("Excel.Application") makes it through its ProgId.
''' </summary>
<ProgId("Excel.Application")> _
Public Class Application
    Private Window As Form
    Private WithEvents Grid As DataGridView
    ' Kept apart from the grid, so that ActiveCell can be read from another thread.
    Private ActiveRow As Integer = 1
    Private ActiveColumn As Integer = 1

    Public ReadOnly Property Workbooks() As Workbooks
        Get
            Return New Workbooks(Me)
        End Get
    End Property

    ''' <summary>
    ''' Only the first sheet is read, and there is no sheet before a workbook is open.
    ''' </summary>
    Public ReadOnly Property Worksheets(ByVal Index As Integer) As Worksheet
        Get
            If Grid Is Nothing Then Throw New COMException("No workbook is open.")
            Return New Worksheet(Me)
        End Get
    End Property

    Public WriteOnly Property Visible() As Boolean
        Set(ByVal value As Boolean)
            Window.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The block that holds the selected cells and the active cell.
    ''' </summary>
    Public ReadOnly Property Selection() As Object
        Get
            Dim Top As Integer = ActiveRow, Left As Integer = ActiveColumn
            Dim Bottom As Integer = ActiveRow, Right As Integer = ActiveColumn
            For Each Cell As DataGridViewCell In Grid.SelectedCells
                Top = Math.Min(Top, Cell.RowIndex + 1)
                Bottom = Math.Max(Bottom, Cell.RowIndex + 1)
                Left = Math.Min(Left, Cell.ColumnIndex + 1)
                Right = Math.Max(Right, Cell.ColumnIndex + 1)
            Next
            Return New Range(Me, Top, Left, Bottom, Right, False)
        End Get
    End Property

    Public ReadOnly Property ActiveCell() As Range
        Get
            Return Cells(ActiveRow, ActiveColumn)
        End Get
    End Property

    Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
        Get
            Return New Range(Me, RowIndex, ColumnIndex, RowIndex, ColumnIndex, False)
        End Get
    End Property

    ''' <summary>
    ''' Fills the grid from the file's first sheet, with empty rows and columns beyond the used
    ''' range. A number comes back as a Double, text as a String and an empty cell as Nothing.
    ''' </summary>
    Friend Sub Open(ByVal Filename As String)
        Dim Sheet As ISheet
        Using Stream As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
            Sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(Stream).GetSheetAt(0)
        End Using
        Grid = New DataGridView()
        Grid.Dock = DockStyle.Fill
        Grid.ReadOnly = True
        Grid.AllowUserToAddRows = False
        Grid.RowHeadersWidth = 56
        Grow(Sheet.LastRowNum + 21, 1)
        For Each Row As IRow In Sheet
            For Each Cell As ICell In Row.Cells
                CellValue(Cell.RowIndex + 1, Cell.ColumnIndex + 1) = ValueOf(Cell)
            Next
        Next
        Grow(0, Grid.ColumnCount + 4)
        Window = New Form()
        Window.Text = IO.Path.GetFileName(Filename)
        Window.Size = New Drawing.Size(480, 360)
        Window.Controls.Add(Grid)
    End Sub

    Private Shared Function ValueOf(ByVal Cell As ICell) As Object
        Dim Kind As CellType = Cell.CellType
        If Kind = CellType.Formula Then Kind = Cell.CachedFormulaResultType
        Select Case Kind
            Case CellType.Numeric
                Return Cell.NumericCellValue
            Case CellType.String
                Return Cell.StringCellValue
            Case CellType.Boolean
                Return Cell.BooleanCellValue
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Grows the grid to at least Rows rows and Columns columns, and heads only the new ones with
    ''' their row numbers and column letters.
    ''' </summary>
    Private Sub Grow(ByVal Rows As Integer, ByVal Columns As Integer)
        Dim i As Integer
        Dim First As Integer = Grid.ColumnCount
        If Columns > First Then Grid.ColumnCount = Columns
        For i = First To Grid.ColumnCount - 1
            Grid.Columns(i).HeaderText = ColumnName(i + 1)
            Grid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        First = Grid.RowCount
        If Rows > First Then Grid.RowCount = Rows
        For i = First To Grid.RowCount - 1
            Grid.Rows(i).HeaderCell.Value = CStr(i + 1)
        Next
    End Sub

    Friend Property CellValue(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
        Get
            If RowIndex > Grid.RowCount Or ColumnIndex > Grid.ColumnCount Then Return Nothing
            Return Grid(ColumnIndex - 1, RowIndex - 1).Value
        End Get
        Set(ByVal value As Object)
            Grow(RowIndex, ColumnIndex)
            Grid(ColumnIndex - 1, RowIndex - 1).Value = value
        End Set
    End Property

    Friend Sub Activate(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer)
        Grid.CurrentCell = Grid(ColumnIndex - 1, RowIndex - 1)
        ActiveRow = RowIndex
        ActiveColumn = ColumnIndex
    End Sub

    Private Sub Grid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Grid.CurrentCellChanged
        If Grid.CurrentCell IsNot Nothing Then
            ActiveRow = Grid.CurrentCell.RowIndex + 1
            ActiveColumn = Grid.CurrentCell.ColumnIndex + 1
        End If
    End Sub

    ''' <summary>
    ''' Column 1 is "A", 26 is "Z" and 27 is "AA".
    ''' </summary>
    Friend Shared Function ColumnName(ByVal Column As Integer) As String
        ColumnName = ""
        Do While Column > 0
            ColumnName = Chr(65 + (Column - 1) Mod 26) & ColumnName
            Column = (Column - 1) \ 26
        Loop
    End Function
End Class

Public Class Workbooks
    Private ReadOnly App As Application

    Friend Sub New(ByVal App As Application)
        Me.App = App
    End Sub

    Public Function Open(ByVal Filename As String) As Workbook
        App.Open(Filename)
        Return New Workbook()
    End Function
End Class

Public Class Workbook
End Class

Public Class Worksheet
    Private ReadOnly App As Application

    Friend Sub New(ByVal App As Application)
        Me.App = App
    End Sub

    Public ReadOnly Property Application() As Application
        Get
            Return App
        End Get
    End Property
End Class

''' <summary>
''' A block of cells from Top, Left to Bottom, Right, counted from 1. Rows and Columns give the same
''' block as a list of its rows or of its columns, which Count and Item read.
''' </summary>
Public Class Range
    Private ReadOnly App As Application
    Private ReadOnly Top, Left, Bottom, Right As Integer
    Private ReadOnly ByRows As Boolean

    Friend Sub New(ByVal App As Application, ByVal Top As Integer, ByVal Left As Integer, _
                   ByVal Bottom As Integer, ByVal Right As Integer, ByVal ByRows As Boolean)
        Me.App = App
        Me.Top = Top
        Me.Left = Left
        Me.Bottom = Bottom
        Me.Right = Right
        Me.ByRows = ByRows
    End Sub

    Public ReadOnly Property Rows() As Range
        Get
            Return New Range(App, Top, Left, Bottom, Right, True)
        End Get
    End Property

    Public ReadOnly Property Columns() As Range
        Get
            Return New Range(App, Top, Left, Bottom, Right, False)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            If ByRows Then Return Bottom - Top + 1
            Return Right - Left + 1
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Range
        Get
            If ByRows Then Return New Range(App, Top + Index - 1, Left, Top + Index - 1, Right, True)
            Return New Range(App, Top, Left + Index - 1, Bottom, Left + Index - 1, False)
        End Get
    End Property

    Public ReadOnly Property Row() As Integer
        Get
            Return Top
        End Get
    End Property

    Public ReadOnly Property Column() As Integer
        Get
            Return Left
        End Get
    End Property

    Public Property Value() As Object
        Get
            Return App.CellValue(Top, Left)
        End Get
        Set(ByVal value As Object)
            App.CellValue(Top, Left) = value
        End Set
    End Property

    Public ReadOnly Property Address() As String
        Get
            Return "$" & Application.ColumnName(Left) & "$" & Top
        End Get
    End Property

    Public Sub Activate()
        App.Activate(Top, Left)
    End Sub
End Class
