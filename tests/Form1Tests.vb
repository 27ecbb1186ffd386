Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NPOI.HSSF.UserModel
Imports Xunit

''' <summary>
''' Drives Form1 as a user does: it clicks the form's buttons and fields, selects cells in the Excel
''' stand-in's windows and answers each dialog in turn. Every test runs on one UI thread, since
''' Form1 leaves the single-instance mutex with the thread that loaded it.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Work for the one UI thread. OnUi adds each job, and Serve runs them in order, so no two
    ''' tests touch the forms at once.
    ''' </summary>
    Private Shared ReadOnly Jobs As New BlockingCollection(Of Action)()
    ''' <summary>
    ''' Answers for dialogs other than message boxes, taken first in, first out as each dialog
    ''' shows. Press and Choose queue them before the click that opens the dialog. If the queue is
    ''' empty, Watch leaves the dialog open and keeps polling.
    ''' </summary>
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))()
    ' What the dialogs showed: a message box its text, any other dialog its title and buttons.
    Private Shared ReadOnly Seen As New List(Of String)()
    ''' <summary>
    ''' Created once per process in the temp folder. Book overwrites a file of the same name on each
    ''' call, so every test starts from fresh workbooks.
    ''' </summary>
    Private Shared ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "Form1Tests")).FullName
    ''' <summary>
    ''' Held in a shared field, so the Mutex object outlives the job that creates and takes it.
    ''' </summary>
    Private Shared Held As Mutex
    ''' <summary>
    ''' The form under test, set by Start. Click waits on its BackgroundWorker1, and Field reads its
    ''' private fields.
    ''' </summary>
    Private Main As Form1

    ''' <summary>
    ''' One STA background thread serves every test. WinForms file dialogs need STA, and a
    ''' background thread does not keep the test process alive.
    ''' </summary>
    Shared Sub New()
        Dim Ui As New Thread(AddressOf Serve)
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.IsBackground = True
        Ui.Start()
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test, so the shared dialog record and answer queue are
    ''' emptied before each one.
    ''' </summary>
    Public Sub New()
        Seen.Clear()
        Answers.Clear()
    End Sub

    ''' <summary>
    ''' Closes every open form, Form1 and the Excel windows alike, on the UI thread. ToArray copies
    ''' the list first, because closing a form removes it from OpenForms while the loop runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub()
                 For Each Window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                     Window.Close()
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub Start_SaysAlreadyRunningAndEnds_WhileTheMutexIsHeld()
        OnUi(Sub()
                 ' WaitOne(0) must succeed at once, so the UI thread owns the named mutex before
                 ' the second Form1 starts elsewhere.
                 Held = New Mutex(False, "kozotai")
                 Assert.True(Held.WaitOne(0))
                 Dim Second As Form1 = Nothing
                 ' A second STA thread with its own Watch. Watch's timer ticks on the thread that
                 ' made it, and the refusal message box shows on this thread.
                 Dim Other As New Thread(Sub()
                                             Watch()
                                             Second = New Form1()
                                             Application.Run(Second)
                                         End Sub)
                 Other.SetApartmentState(ApartmentState.STA)
                 Other.Start()
                 ' Join returning within 30 seconds means Application.Run ended, so Form1 closed
                 ' by itself after its message.
                 Assert.True(Other.Join(30000))
                 Assert.Equal({"既に起動しています。"}, Seen)
                 Assert.True(Second.IsDisposed)
             End Sub)
    End Sub

    <Fact>
    Public Sub Open_ShowsEachWorkbooksNameAndValues()
        OnUi(Sub()
                 Start()
                 Open(Book("moto.xls", {"code", "price"}, {"A", 100}), Book("saki.xls", {"name"}, {"x"}))
                 ' The labels show each path without its extension. Row 2 is the first data row,
                 ' because each book's row 1 holds headers.
                 Assert.Equal(IO.Path.Combine(Folder, "moto"), Main.Label2.Text)
                 Assert.Equal(IO.Path.Combine(Folder, "saki"), Main.Label3.Text)
                 Assert.Equal("A", Value("moto.xls", 2, 1))
                 ' Book writes every number with CDbl, and the Excel class returns
                 ' NumericCellValue, so 100 comes back as 100.0.
                 Assert.Equal(100.0, Value("moto.xls", 2, 2))
                 Assert.Equal("x", Value("saki.xls", 2, 1))
             End Sub)
    End Sub

    <Fact>
    Public Sub SearchRange_TakesOneColumnOrOneRow_AndRefusesABlock()
        OnUi(Sub()
                 Start()
                 Open(Book("moto.xls", {"code"}), Book("saki.xls", {"code"}))
                 Pick("moto.xls", 3, 1, 10, 1, Main.Label7)
                 Pick("saki.xls", 2, 2, 2, 5, Main.Label5)
                 ' A one-column pick from row 3 to 10 is shown as rows, and a one-row pick from
                 ' column 2 to 5 is shown as columns.
                 Assert.Equal("3行～10行", Main.Label7.Text)
                 Assert.Equal("2列～5列", Main.Label5.Text)

                 ' A 2×2 block is neither one row nor one column. It is refused, and Label7 keeps
                 ' its earlier text.
                 Pick("moto.xls", 2, 1, 3, 2, Main.Label7)
                 Assert.Equal("3行～10行", Main.Label7.Text)
                 Assert.Equal({"検索範囲選択:OK", "検索範囲選択:OK", "検索範囲選択:OK", "検索範囲（１行もしくは１列）が選択されていません"}, Seen)
             End Sub)
    End Sub

    <Fact>
    Public Sub Cells_ShowTheChosenValue_AndClearUnsetsTheSlot()
        OnUi(Sub()
                 Start()
                 Open(Book("moto.xls", {"code", "sub", "price"}, {"A", 1, 100}), Book("saki.xls", {"name", "code", "sub", "price"}, {"x", "A", 1}))
                 Pick("moto.xls", 2, 1, Main.Label7)
                 Pick("saki.xls", 2, 2, Main.Label5)
                 Pick("moto.xls", 2, 1, Main.Label1)
                 Pick("moto.xls", 2, 2, Main.Label8)
                 Pick("moto.xls", 2, 2, Main.Label12)
                 Pick("moto.xls", 2, 3, Main.Label13)
                 Pick("saki.xls", 2, 2, Main.Label20)
                 Pick("saki.xls", 2, 3, Main.Label18)
                 Pick("saki.xls", 2, 3, Main.Label16)
                 Pick("saki.xls", 2, 4, Main.Label14)
                 ' Numbers come back as text, so 1.0 shows as "1". Label14 is empty because saki's
                 ' row 2 has no fourth cell.
                 Assert.Equal({"A", "1", "1", "100", "A", "1", "1", ""}, From Field In {Main.Label1, Main.Label8, Main.Label12, Main.Label13, Main.Label20, Main.Label18, Main.Label16, Main.Label14} Select Field.Text)
                 ' Seen(2) is the dialog for the first key field, Label1, which offers クリアー.
                 ' Seen(5) is the one for the copy field Label13, which offers only OK.
                 Assert.Equal("検索(コピー)セル選択:OK,クリアー", Seen(2))
                 Assert.Equal("検索(コピー)セル選択:OK", Seen(5))

                 ' Key 3 then stands on the target side only, so the copy is refused.
                 Press("クリアー")
                 ' The queued クリアー answers the dialog this click opens, which empties key slot 3
                 ' on the source side.
                 Click(Main.Label12)
                 Click(Main.Button9)
                 Assert.Equal("", Main.Label12.Text)
                 Assert.Equal("検索セル、コピー用セルが正しく選択されていません", Seen.Last())
                 Assert.Null(Value("saki.xls", 2, 4))
             End Sub)
    End Sub

    <Fact>
    Public Sub Copy_ByColumnRanges_WritesEachMatch_AndAsksBetweenDifferentValues()
        OnUi(Sub()
                 Start()
                 Open(Book("moto.xls", {"code", "sub", "price"}, {"A", 1, 100}, {"B", 1, 200}, {"C", 2, 300}, {"C", 2, 350}, {"E", 1, 500}, {"E", 1, 600}, {"C", 1, 999}, {"B", 1, 200}, {"C", 12, 777}), _
                      Book("saki.xls", {"name", "code", "sub", "price"}, {"x", "B", 1}, {"y", "A", 1}, {"z", "D", 1, "keep"}, {"w", "C", 2}, {"v", "E", 1, "old"}, {"u", "C1", 2}))
                 ' Sources are rows 2 to 10 of column A, and targets are rows 2 to 7 of column B.
                 ' Keys are code and sub, and the copy is price into column D.
                 Pick("moto.xls", 2, 1, 10, 1, Main.Label7)
                 Pick("saki.xls", 2, 2, 7, 2, Main.Label5)
                 Pick("moto.xls", 2, 1, Main.Label1)
                 Pick("moto.xls", 2, 2, Main.Label8)
                 Pick("moto.xls", 2, 3, Main.Label13)
                 Pick("saki.xls", 2, 2, Main.Label20)
                 Pick("saki.xls", 2, 3, Main.Label18)
                 Pick("saki.xls", 2, 4, Main.Label14)
                 ' Drops the record of the pick dialogs, so only the copy's questions are
                 ' compared.
                 Seen.Clear()

                 ' w's matches carry 300 and 350: 次 moves to 350, which OK writes. v's carry 500 and
                 ' 600, and キャンセル keeps its value. u's keys C1, 2 are not the source's C, 12.
                 Press("次", "OK", "キャンセル")
                 Click(Main.Button9)
                 ' x's key B, 1 matches two source rows, both 200, and asks nothing. Only w and v,
                 ' whose matches differ, raise the three dialogs. z's D, 1 has no match, so "keep"
                 ' stays.
                 Assert.Equal({"200", "100", "keep", "350", "old", Nothing}, From Row In {2, 3, 4, 5, 6, 7} Select Value("saki.xls", Row, 4))
                 Assert.Equal(Enumerable.Repeat("検索結果:OK,次,キャンセル", 3), Seen)
             End Sub)
    End Sub

    <Fact>
    Public Sub Copy_ByRowRanges_WritesAcrossColumns()
        OnUi(Sub()
                 Start()
                 Open(Book("moto.xls", {"code", "A", "B"}, {"price", 10, 20}), Book("saki.xls", {"code", "B", "A", "Z"}, {}, {"price", Nothing, Nothing, "keep"}))
                 ' Both search ranges lie along row 1. Each target column is matched by its header
                 ' in row 1, and the value in the source's row 2 is copied into the target's row
                 ' 3.
                 Pick("moto.xls", 1, 2, 1, 3, Main.Label7)
                 Pick("saki.xls", 1, 2, 1, 4, Main.Label5)
                 Pick("moto.xls", 1, 2, Main.Label1)
                 Pick("moto.xls", 2, 2, Main.Label13)
                 Pick("saki.xls", 1, 2, Main.Label20)
                 Pick("saki.xls", 3, 2, Main.Label14)
                 Click(Main.Button9)
                 ' Column B gets the value under source header B (20), and A gets 10. Z has no
                 ' source header, so "keep" stays.
                 Assert.Equal({"20", "10", "keep"}, From Column In {2, 3, 4} Select Value("saki.xls", 3, Column))
             End Sub)
    End Sub

    <Fact>
    Public Sub Refusals_WithoutWorkbook_AndWithoutAnySlot()
        OnUi(Sub()
                 Start()
                 ' With no workbook open, this click only shows the "not opened" message.
                 Click(Main.Label7)
                 Open(Book("moto.xls", {"code"}), Book("saki.xls", {"code"}))
                 ' Both workbooks are open, but no key or copy slot is set, so the copy is
                 ' refused.
                 Click(Main.Button9)
                 Assert.Equal({"Excelが開かれていません.Excelを開いて再度実行してください。", "検索セル、コピー用セルが正しく選択されていません"}, Seen)
             End Sub)
    End Sub

    <Fact>
    Public Sub Close_LetsGoOfExcelAndClosesTheMutex()
        OnUi(Sub()
                 Start()
                 Open(Book("moto.xls", {"code"}), Book("saki.xls", {"code"}))
                 Main.Close()
                 For Each Name As String In {"xlApp", "xlApp2", "xlsheet"}
                     Assert.Null(Field(Name))
                 Next
                 ' Closing the form releases both Excel references and the sheet, and closes the
                 ' mutex handle without any dialog.
                 Assert.True(DirectCast(Field("ObjMutex"), Mutex).SafeWaitHandle.IsClosed)
                 Assert.Empty(Seen)
             End Sub)
    End Sub

    Private Sub Start()
        Main = New Form1()
        Main.Show()
        ' The form stays visible because no other thread holds the mutex at this point.
        Assert.True(Main.Visible)
    End Sub

    ''' <summary>
    ''' Opens the source and the target through the two "Excel選択" buttons.
    ''' </summary>
    Private Sub Open(ByVal Source As String, ByVal Target As String)
        ' Each file answer is queued before its click, because the click opens the modal file
        ' dialog and only returns once Watch has answered it.
        Choose(Source)
        Click(Main.Button7)
        Choose(Target)
        Click(Main.Button10)
    End Sub

    ''' <summary>
    ''' Selects one cell, or a block, in the workbook's window, then clicks the form's field for it
    ''' and OK.
    ''' </summary>
    Private Sub Pick(ByVal Book As String, ByVal Row As Integer, ByVal Column As Integer, ByVal Target As Label)
        Pick(Book, Row, Column, Row, Column, Target)
    End Sub

    Private Sub Pick(ByVal Book As String, ByVal Top As Integer, ByVal Left As Integer, ByVal Bottom As Integer, ByVal Right As Integer, ByVal Target As Label)
        ' The block is selected before the click, so it is in place when the queued OK closes the
        ' dialog the click opens.
        Drag(Book, Top, Left, Bottom, Right)
        Press("OK")
        Click(Target)
    End Sub

    ''' <summary>
    ''' Clicks a button or field of the form, then waits until the watch in BackgroundWorker1 has
    ''' ended, as a user's next click does.
    ''' </summary>
    Private Sub Click(ByVal Target As Control)
        ' OnClick is protected, and Labels have no PerformClick. Invoking it raises Click on this
        ' thread, so any modal dialog runs inside this call.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
        ' Polls for up to 10 seconds, pumping messages with DoEvents. After the limit it goes on
        ' without failing.
        Dim Limit As Date = Now.AddSeconds(10)
        Do While Main.BackgroundWorker1.IsBusy AndAlso Now < Limit
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Function Field(ByVal Name As String) As Object
        ' Reads a private instance field of Form1 by name.
        Return GetType(Form1).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)
    End Function

    ''' <summary>
    ''' Queues, for each of the next dialogs, a click on the button with this text.
    ''' </summary>
    Private Shared Sub Press(ByVal ParamArray Texts As String())
        For Each Caption As String In Texts
            Answers.Enqueue(Sub(Dialog)
                                Dim Buttons = Dialog.Controls.OfType(Of Button)()
                                ' Records the title and the visible buttons only, then clicks the
                                ' first button with the caption. First throws if no button
                                ' matches.
                                Seen.Add(Dialog.Text & ":" & String.Join(",", From B In Buttons Where B.Visible Select B.Text))
                                Buttons.First(Function(B) B.Text = Caption).PerformClick()
                            End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Queues the answer to the file dialog: the file's name, then Open.
    ''' </summary>
    Private Shared Sub Choose(ByVal Path As String)
        Answers.Enqueue(Sub(Dialog)
                            ' The file dialog's editable combo box takes the full path that Book
                            ' returned.
                            Dialog.Controls.OfType(Of ComboBox)().First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
                            Dialog.Controls.OfType(Of Button)().First(Function(B) B.Text = "Open").PerformClick()
                        End Sub)
    End Sub

    Private Shared Function Grid(ByVal Book As String) As DataGridView
        ' The Excel window's title is the file name. Last takes the newest window with that title.
        Return Application.OpenForms.Cast(Of Form)().Last(Function(Window) Window.Text = Book).Controls.OfType(Of DataGridView)().Single()
    End Function

    ''' <summary>
    ''' Selects the block from Top, Left to Bottom, Right, counted from 1, in the workbook's window.
    ''' </summary>
    Private Shared Sub Drag(ByVal Book As String, ByVal Top As Integer, ByVal Left As Integer, ByVal Bottom As Integer, ByVal Right As Integer)
        Dim Cells As DataGridView = Grid(Book)
        ' Setting CurrentCell makes the Excel Application record Top, Left as its active cell.
        ' Clearing afterwards leaves only the block selected. Selection then spans both, so 3,1 to
        ' 10,1 gives rows 3 to 10.
        Cells.CurrentCell = Cells(Left - 1, Top - 1)
        Cells.ClearSelection()
        For Row As Integer = Top To Bottom
            For Column As Integer = Left To Right
                Cells(Column - 1, Row - 1).Selected = True
            Next
        Next
    End Sub

    Private Shared Function Value(ByVal Book As String, ByVal Row As Integer, ByVal Column As Integer) As Object
        Return Grid(Book)(Column - 1, Row - 1).Value
    End Function

    ''' <summary>
    ''' Writes a .xls file of one sheet with these rows. Nothing leaves a cell empty.
    ''' </summary>
    Private Shared Function Book(ByVal Name As String, ByVal ParamArray Rows As Object()()) As String
        Dim Workbook As New HSSFWorkbook()
        Dim Sheet = Workbook.CreateSheet()
        For Row As Integer = 0 To Rows.Length - 1
            Dim Cells = Sheet.CreateRow(Row)
            For Column As Integer = 0 To Rows(Row).Length - 1
                ' A string stays text. Any other non-Nothing value is written through CDbl, so 1
                ' becomes 1.0.
                If TypeOf Rows(Row)(Column) Is String Then
                    Cells.CreateCell(Column).SetCellValue(CStr(Rows(Row)(Column)))
                ElseIf Rows(Row)(Column) IsNot Nothing Then
                    Cells.CreateCell(Column).SetCellValue(CDbl(Rows(Row)(Column)))
                End If
            Next
        Next
        Dim Path As String = IO.Path.Combine(Folder, Name)
        ' File.Create replaces an existing file of the same name.
        Using Stream As IO.FileStream = IO.File.Create(Path)
            Workbook.Write(Stream)
        End Using
        Return Path
    End Function

    Private Shared Sub Serve()
        ' The timer is made on this thread, where every test's dialogs open.
        Watch()
        For Each Job As Action In Jobs.GetConsumingEnumerable()
            Job()
        Next
    End Sub

    ''' <summary>
    ''' Runs the body on the UI thread and passes on what it throws.
    ''' </summary>
    Private Shared Sub OnUi(ByVal Body As Action)
        Dim Failure As Exception = Nothing
        Dim Done As New ManualResetEventSlim()
        ' Done is set whether the body throws or not, so the waiting test thread never misses the
        ' end of a job that finishes.
        Jobs.Add(Sub()
                     Try
                         Body()
                     Catch ex As Exception
                         Failure = ex
                     End Try
                     Done.Set()
                 End Sub)
        ' If the UI thread takes longer than two minutes, the test fails here, though the job may
        ' still be running.
        Assert.True(Done.Wait(120000), "The UI thread did not finish in time.")
        ' Rethrows on the test thread with the body's original stack trace, so an assertion fails
        ' in the right test.
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>
    ''' Answers the modal dialog that shows on this thread: a message box is read and closed, and
    ''' any other dialog takes the next queued answer.
    ''' </summary>
    Private Shared Sub Watch()
        Dim Timer As New System.Windows.Forms.Timer()
        Timer.Interval = 50
        AddHandler Timer.Tick, Sub()
                                   ' Takes the newest modal form that is visible, which is the
                                   ' dialog currently in front.
                                   Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(Window) Window.Modal AndAlso Window.Visible)
                                   If Dialog Is Nothing Then Exit Sub
                                   ' Stopped while answering, because a click can make Form1 open
                                   ' its next modal dialog at once, and ticks inside that loop
                                   ' would handle it twice.
                                   Timer.Stop()
                                   If Dialog.GetType().Name = "MessageBoxForm" Then
                                       ' The message text is read from the message box form's
                                       ' private field by reflection.
                                       Seen.Add(CStr(Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)))
                                       Dialog.Close()
                                   ElseIf Answers.Count > 0 Then
                                       Answers.Dequeue().Invoke(Dialog)
                                   End If
                                   ' Restarted after each answer, so a chain of dialogs is
                                   ' answered one by one every 50 ms.
                                   Timer.Start()
                               End Sub
        Timer.Start()
    End Sub
End Class
