Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel

''' <summary>
''' Main form. The source workbook runs in xlApp and the target in xlApp2. Matching copies value
''' cells from source records to target records whose joined key cells are equal.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Private XLSdir As String
    Private XLSfullpath As String
    ''' <summary>
    ''' Each side keeps its own Excel instance, so Selection and ActiveCell are read separately for
    ''' source and target. Button7 and Button10 replace these with the instances that open the
    ''' chosen files.
    ''' </summary>
    Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
    Dim xlApp2 As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
    Private xlBook As Microsoft.Office.Interop.Excel.Workbook
    Private xlsheet As Microsoft.Office.Interop.Excel.Worksheet
    Private ExcelNstr As Integer
    Private TopRow As Integer
    Private TopCol As Integer
    Private TopRow2 As Integer
    Private TopCol2 As Integer
    Private BlockSu As Integer
    Private Numb As Integer
    ''' <summary>
    ''' Slots 1 to 3 hold key cells and slot 4 holds the value cell. Each slot stores a row number
    ''' for a row range and a column number for a column range, and 0 means not set. Index 0 is
    ''' never used.
    ''' </summary>
    Private MotoSel(4) As Integer
    Private SakiSel(4) As Integer
    Private ColNo() As Integer
    Private DataCnt As Integer
    Private DataCnt2 As Integer
    Private KizyuZo As Integer
    Private KizyuEx As Integer
    Private ZyuSo() As Integer
    Private KobeK As Integer
    Private ExcelName As String
    Private ExData(,) As String
    Private Zokusei(,) As String
    Private Handl(2) As String
    Private ZokuMei() As String
    Private BlockMei1 As String
    Private CelVal() As String
    Private SelemotoFlag As Boolean
    Private SelesakiFlag As Boolean
    Private SelectFlag As Boolean
    Private SosinFlag As Boolean
    Private VerFlag As Boolean
    Private ThreadFlag As Boolean
    Private ThreadFla1 As Boolean
    Private TimerFlag As Boolean
    Private AppFlag As Boolean
    ''' <summary>
    ''' True when the range is one column, with records running down rows. False when it is one row.
    ''' </summary>
    Private RowColFlag1 As Boolean
    Private RowColFlag2 As Boolean

    Dim Appform3 As Form3 = New Form3()

    Private ObjMutex As System.Threading.Mutex

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Dim Gyou1, Retu1, Gyou2, Retu2, BotStyle As Integer
        Dim StrText As String
        Dim StrTitle As String

        ' DoWork reads AppFlag to decide which Excel to watch, so it must be set before
        ' RunWorkerAsync.
        AppFlag = False
        Try
            xlsheet = xlApp.Worksheets(1)
        Catch
            MsgBox("Excelが開かれていません.Excelを開いて再度実行してください。")
            Exit Sub
        End Try

        ' RunWorkerAsync throws while the previous watch is still running.
        BackgroundWorker1.RunWorkerAsync()
        Timer1.Enabled = True

        StrText = "一つの検索範囲（１行もしくは１列）をドラッグして選択してください。"
        StrTitle = "検索範囲選択"
        BotStyle = 1
        ' The dialog is modal, so the selection is read only after the user confirms.
        Kform3(StrTitle, StrText, BotStyle)

        Gyou1 = xlApp.Selection.Rows(1).Row
        Gyou2 = xlApp.Selection.Rows(xlApp.Selection.Rows.Count).Row
        Retu1 = xlApp.Selection.Columns(1).Column
        Retu2 = xlApp.Selection.Columns(xlApp.Selection.Columns.Count).Column

        ' A single cell passes the first test and counts as a one-column range. Example: rows 3 to
        ' 10 in one column give DataCnt 8. Any other shape leaves TopRow, TopCol, DataCnt and
        ' RowColFlag1 at their previous values.
        If Retu1 = Retu2 Then
            Me.TopRow = Gyou1 : Me.TopCol = Retu1
            Me.Label7.Text = Me.TopRow & "行～" & Gyou2 & "行"
            Me.DataCnt = Gyou2 - Me.TopRow + 1
            RowColFlag1 = True
        ElseIf Gyou1 = Gyou2 Then
            Me.TopRow = Gyou1 : Me.TopCol = Retu1
            Me.Label7.Text = Me.TopCol & "列～" & Retu2 & "列"
            Me.DataCnt = Retu2 - Me.TopCol + 1
            RowColFlag1 = False
        Else
            MessageBox.Show("検索範囲（１行もしくは１列）が選択されていません", "再入力")
        End If

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        Dim Gyou1, Retu1, Gyou2, Retu2 As Integer
        Dim StrText As String
        Dim StrTitle As String
        Dim BotStyle As Integer

        AppFlag = True

        Try
            xlsheet = xlApp2.Worksheets(1)
        Catch
            MsgBox("Excelが開かれていません.Excelを開いて再度実行してください。")
            Exit Sub
        End Try

        BackgroundWorker1.RunWorkerAsync()
        Timer1.Enabled = True

        StrText = "検索範囲（行範囲もしくは列範囲）をドラッグして選択してください。"
        StrTitle = "検索範囲選択"
        BotStyle = 1
        Kform3(StrTitle, StrText, BotStyle)

        Gyou1 = xlApp2.Selection.Rows(1).Row
        Gyou2 = xlApp2.Selection.Rows(xlApp2.Selection.Rows.Count).Row
        Retu1 = xlApp2.Selection.Columns(1).Column
        Retu2 = xlApp2.Selection.Columns(xlApp2.Selection.Columns.Count).Column

        ' Same rules as the source range, stored in TopRow2, TopCol2, DataCnt2 and RowColFlag2.
        If Retu1 = Retu2 Then
            Me.TopRow2 = Gyou1 : Me.TopCol2 = Retu1
            Me.Label5.Text = Me.TopRow2 & "行～" & Gyou2 & "行"
            Me.DataCnt2 = Gyou2 - Me.TopRow2 + 1
            RowColFlag2 = True
        ElseIf Gyou1 = Gyou2 Then
            Me.TopRow2 = Gyou1 : Me.TopCol2 = Retu1
            Me.Label5.Text = Me.TopCol2 & "列～" & Retu2 & "列"
            Me.DataCnt2 = Retu2 - Me.TopCol2 + 1
            RowColFlag2 = False
        Else
            MessageBox.Show("検索範囲（１行もしくは１列）が選択されていません", "再入力")
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        On Error GoTo ErrorTrap

        ' Cleared first so the slot stays unset if the selection fails.
        MotoSel(1) = 0
        AppFlag = False
        SelSitei(False, 1, 2)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        On Error GoTo ErrorTrap

        MotoSel(2) = 0
        AppFlag = False
        SelSitei(False, 2, 2)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        On Error GoTo ErrorTrap

        MotoSel(3) = 0
        AppFlag = False
        SelSitei(False, 3, 2)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        On Error GoTo ErrorTrap

        MotoSel(4) = 0
        AppFlag = False
        ' Slot 4 is the value cell. Style 1 shows only Button1, so this slot cannot be cleared
        ' here.
        SelSitei(False, 4, 1)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label20.Click
        On Error GoTo ErrorTrap

        SakiSel(1) = 0
        AppFlag = True
        SelSitei(True, 1, 2)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click
        On Error GoTo ErrorTrap

        SakiSel(2) = 0
        AppFlag = True
        SelSitei(True, 2, 2)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
        On Error GoTo ErrorTrap

        SakiSel(3) = 0
        AppFlag = True
        SelSitei(True, 3, 2)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        On Error GoTo ErrorTrap

        SakiSel(4) = 0
        AppFlag = True
        SelSitei(True, 4, 1)

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim i, j, k, BotStyle, sobunF As Integer
        Dim Change As String
        ' Sized DataCnt + 1. Only indices 0 to DataCnt - 1 are filled.
        Dim moto(DataCnt) As String
        Dim saki(DataCnt2) As String
        Dim sobun(DataCnt) As String
        Dim StrTitle As String
        Dim Sakitx As String

        On Error GoTo ErrorTrap

        BackgroundWorker1.RunWorkerAsync()
        Timer1.Enabled = True

        i = 1
        Do
            ' Each slot must be set on both sides or on neither. A one-sided slot stops the run.
            If (MotoSel(i) + SakiSel(i) > 0) And MotoSel(i) * SakiSel(i) = 0 Then
                MessageBox.Show("検索セル、コピー用セルが正しく選択されていません", "再入力")
                Exit Sub
            End If
            sobunF = sobunF + MotoSel(i) + SakiSel(i)
            i = i + 1
        Loop While i < 5

        ' At least one slot must be set on some side.
        If sobunF = 0 Then
            MessageBox.Show("検索セル、コピー用セルが正しく選択されていません", "再入力")
            Exit Sub
        End If

        Select Case RowColFlag1
            Case False
                i = 0
                Do While i <= DataCnt - 1
                    j = 1
                    Do
                        If MotoSel(j) <> 0 Then
                            ' Key cells are joined as text in slot order 1 to 3, each after a tab
                            ' so that different keys cannot join to the same text, and unset slots
                            ' are skipped. The pairing check above keeps both sides using the same
                            ' slots.
                            moto(i) = moto(i) & vbTab & xlApp.Cells(MotoSel(j), TopCol + i).value
                        End If
                        j = j + 1
                    Loop While j <= 3

                    sobun(i) = xlApp.Cells(MotoSel(4), TopCol + i).value
                    i = i + 1
                Loop
            Case True
                i = 0
                Do While i <= DataCnt - 1
                    j = 1
                    Do
                        If MotoSel(j) <> 0 Then
                            moto(i) = moto(i) & vbTab & xlApp.Cells(TopRow + i, MotoSel(j)).value
                        End If
                        j = j + 1
                    Loop While j <= 3

                    sobun(i) = xlApp.Cells(TopRow + i, MotoSel(4)).value
                    i = i + 1
                Loop
        End Select

        Select Case RowColFlag2
            Case False
                i = 0
                Do While i <= DataCnt2 - 1
                    j = 1
                    Do
                        If SakiSel(j) <> 0 Then
                            saki(i) = saki(i) & vbTab & xlApp2.Cells(SakiSel(j), TopCol2 + i).value
                        End If
                        j = j + 1
                    Loop While j <= 3

                    i = i + 1
                Loop
            Case True
                i = 0
                Do While i <= DataCnt2 - 1
                    j = 1
                    Do
                        If SakiSel(j) <> 0 Then
                            saki(i) = saki(i) & vbTab & xlApp2.Cells(TopRow2 + i, SakiSel(j)).value
                        End If
                        j = j + 1
                    Loop While j <= 3

                    i = i + 1
                Loop
        End Select

        ' k counts the first match plus every later match whose value differs from the first
        ' one's. k = 0 leaves the target cell unchanged. k = 1 means all matches carry one value,
        ' and that value is written. k > 1 asks the user. Example: matching values A, A, B give k
        ' = 2.
        i = 0
        Do While i <= DataCnt2 - 1
            k = 0 : Change = ""
            j = 0
            Do While j <= DataCnt - 1
                If moto(j) = saki(i) Then
                    If k = 0 Then
                        Change = sobun(j)
                        k = k + 1
                    ElseIf Change <> sobun(j) Then
                        k = k + 1
                    End If
                End If
                j = j + 1
            Loop

            If k = 1 Then
                Select Case RowColFlag2
                    Case False
                        xlApp2.Cells(SakiSel(4), TopCol2 + i).value = Change
                    Case True
                        xlApp2.Cells(TopRow2 + i, SakiSel(4)).value = Change
                End Select
            ElseIf k > 1 Then
                AppFlag = True
                If RowColFlag2 = False Then
                    Sakitx = "コピー先" & TopCol2 + i & "列の照合値が複数見つかりました。コピー元のアクティブセルを確認して、変更するなら「次」をクリックして選択してください。"
                Else
                    Sakitx = "コピー先" & TopRow2 + i & "行の照合値が複数見つかりました。コピー元のアクティブセルを確認して、変更するなら「次」をクリックして選択してください。"
                End If
                StrTitle = "検索結果"
                BotStyle = 3

                ' Walks the matching source cells in order and activates each one as the
                ' candidate. Kakunin 1 writes that candidate. Kakunin 3 cancels and leaves the
                ' target unchanged. Any other answer moves to the next match, and after the last
                ' match the walk starts again from the first.
                Do
                    j = 0
                    Do While j <= DataCnt - 1
                        If moto(j) = saki(i) Then
                            Select Case RowColFlag1
                                Case False
                                    xlApp.Cells(MotoSel(4), TopCol + j).Activate()
                                Case True
                                    xlApp.Cells(TopRow + j, MotoSel(4)).Activate()
                            End Select

                            ' SelSitei leaves this button reading clear, so its text is reset
                            ' before each prompt.
                            Appform3.Button3.Text = "キャンセル"
                            Kform3(StrTitle, Sakitx, BotStyle)

                            If Kakunin = 1 Then
                                Select Case RowColFlag2
                                    Case False
                                        xlApp2.Cells(SakiSel(4), TopCol2 + i).value = sobun(j)
                                        ' Exit Do leaves only the inner walk. The outer loop then
                                        ' ends because Kakunin is 1.
                                        Exit Do
                                    Case True
                                        xlApp2.Cells(TopRow2 + i, SakiSel(4)).value = sobun(j)
                                        Exit Do
                                End Select
                            ElseIf Kakunin = 3 Then
                                Exit Do
                            End If
                        End If
                        j = j + 1
                    Loop
                Loop Until Kakunin = 1 Or Kakunin = 3
            End If
            i = i + 1
        Loop

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Asks the user to pick one cell and records its row or column in slot KenInnsu. MotoSaki
    ''' False means the source side. BotStyle 2 adds Button3 as a clear button, which returns Kakunin
    ''' 3 and unsets the slot.
    ''' </summary>
    Private Sub SelSitei(ByVal MotoSaki As Boolean, ByVal KenInnsu As Integer, ByVal BotStyle As Integer)
        Dim StrText As String
        Dim StrTitle As String

        On Error GoTo ErrorTrap

        BackgroundWorker1.RunWorkerAsync()
        Timer1.Enabled = True

        StrText = "一つの検索(コピー)セルを選択してください。"
        StrTitle = "検索(コピー)セル選択"
        Appform3.Button3.Text = "クリアー"
        Kform3(StrTitle, StrText, BotStyle)

        If MotoSaki = False Then
            Select Case KenInnsu
                Case 1
                    ' Shows the chosen cell's value as a sample of the key field.
                    If Module1.Kakunin = 1 Then
                        Me.Label1.Text = xlApp.ActiveCell.Value
                    ElseIf Module1.Kakunin = 3 Then
                        Me.Label1.Text = ""
                        MotoSel(KenInnsu) = 0
                        Exit Sub
                    End If
                Case 2
                    If Module1.Kakunin = 1 Then
                        Me.Label8.Text = xlApp.ActiveCell.Value
                    ElseIf Module1.Kakunin = 3 Then
                        Me.Label8.Text = ""
                        MotoSel(KenInnsu) = 0
                        Exit Sub
                    End If
                Case 3
                    If Module1.Kakunin = 1 Then
                        Me.Label12.Text = xlApp.ActiveCell.Value
                    ElseIf Module1.Kakunin = 3 Then
                        Me.Label12.Text = ""
                        MotoSel(KenInnsu) = 0
                        Exit Sub
                    End If
                Case 4
                    Me.Label13.Text = xlApp.ActiveCell.Value
            End Select
            ' A row range runs records across columns, so a key cell is identified by its row. A
            ' column range identifies it by its column.
            If RowColFlag1 = False Then
                MotoSel(KenInnsu) = xlApp.ActiveCell.Row
            Else
                MotoSel(KenInnsu) = xlApp.ActiveCell.Column
            End If
        Else
            Select Case KenInnsu
                Case 1
                    If Module1.Kakunin = 1 Then
                        Me.Label20.Text = xlApp2.ActiveCell.Value
                    ElseIf Module1.Kakunin = 3 Then
                        Me.Label20.Text = ""
                        SakiSel(KenInnsu) = 0
                        Exit Sub
                    End If
                Case 2
                    If Module1.Kakunin = 1 Then
                        Me.Label18.Text = xlApp2.ActiveCell.Value
                    ElseIf Module1.Kakunin = 3 Then
                        Me.Label18.Text = ""
                        SakiSel(KenInnsu) = 0
                        Exit Sub
                    End If
                Case 3
                    If Module1.Kakunin = 1 Then
                        Me.Label16.Text = xlApp2.ActiveCell.Value
                    ElseIf Module1.Kakunin = 3 Then
                        Me.Label16.Text = ""
                        SakiSel(KenInnsu) = 0
                        Exit Sub
                    End If
                Case 4
                    Me.Label14.Text = xlApp2.ActiveCell.Value
            End Select
            If RowColFlag2 = False Then
                SakiSel(KenInnsu) = xlApp2.ActiveCell.Row
            Else
                SakiSel(KenInnsu) = xlApp2.ActiveCell.Column
            End If
        End If

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Polls the watched Excel's active cell every 100 ms. It stops when the cell moves, which sets
    ''' ThreadFlag, or when TimerFlag or F3Flag ends the watch.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim Address1, Address2 As String

        On Error GoTo ErrorTrap

        If AppFlag = False Then
            xlsheet = xlApp.Worksheets(1)
            Address1 = xlApp.ActiveCell.Address
        Else
            xlsheet = xlApp2.Worksheets(1)
            Address1 = xlApp2.ActiveCell.Address
        End If

        Timer1.Enabled = True

        Do
            If TimerFlag = True Or F3Flag = True Then
                TimerFlag = False
                Exit Sub
            End If

            If F3Flag = True Then
                Exit Sub
            End If

            System.Threading.Thread.Sleep(100)

            With xlsheet
                If AppFlag = False Then
                    Address2 = xlApp.ActiveCell.Address
                Else
                    Address2 = xlApp2.ActiveCell.Address
                End If

                If Address1 <> Address2 Then
                    ThreadFlag = True
                    Exit Sub
                End If
            End With
        Loop

        Exit Sub

ErrorTrap:
        MessageBox.Show(Err.Description, "Error")
        Exit Sub
    End Sub

    Private Sub backgroundworker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Setting TopMost on and then off raises the dialog above Excel once without keeping it on
        ' top.
        If ThreadFlag = True Then Appform3.TopMost = True
        Timer1.Enabled = False
        Appform3.TopMost = False
        ThreadFlag = False
    End Sub

    ''' <summary>
    ''' StrTitle becomes the dialog's title and StrText its Label1 text. BotStyle 1 shows Button1
    ''' only, 2 adds Button3, and 3 shows all three buttons.
    ''' </summary>
    Private Function Kform3(ByVal StrTitle As String, ByVal StrText As String, _
               ByVal BotStyle As Integer) As Integer

        Select Case BotStyle
            Case 1
                Appform3.Button1.Visible = True
                Appform3.Button2.Visible = False
                Appform3.Button3.Visible = False
            Case 2
                Appform3.Button1.Visible = True
                Appform3.Button2.Visible = False
                Appform3.Button3.Visible = True
            Case 3
                Appform3.Button1.Visible = True
                Appform3.Button2.Visible = True
                Appform3.Button3.Visible = True
        End Select

        ' Reset before showing so an earlier answer is not read as this one.
        Kakunin = 0

        Appform3.Label1.Text = StrText
        Appform3.Text = StrTitle
        Appform3.ShowDialog()
        ' Waits until an answer is set in Kakunin or F3Flag is raised.
        Do
            System.Threading.Thread.Sleep(100)
            If Kakunin <> 0 Or F3Flag = True Then
                Exit Do
            End If
        Loop

        Return (Kakunin)

    End Function

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim NameLen As Integer
        Dim sName As String
        Dim LastSep As Integer
        OpenFileDialog1.Filter = "Excel files (*.xls)|*.xls"

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            MRComObject(xlApp)
            xlApp = CreateObject("Excel.Application")
            xlApp.Workbooks.Open(OpenFileDialog1.FileName)
            NameLen = OpenFileDialog1.FileName.Length
            LastSep = OpenFileDialog1.FileName.LastIndexOf("\")
            ' Drops the folder and the four-character ".xls" extension. Example: "C:\d\book.xls"
            ' has length 13 and its last backslash at index 4, so 13 - 4 - 5 = 4 characters give
            ' "book".
            sName = OpenFileDialog1.FileName.Substring(LastSep + 1, NameLen - LastSep - 5)
            Label2.Text = sName

            xlsheet = xlApp.Worksheets(1)
            xlsheet.Application.Visible = True
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim NameLen As Integer
        Dim sName As String
        Dim LastSep As Integer
        OpenFileDialog1.Filter = "Excel files (*.xls)|*.xls"

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            MRComObject(xlApp2)
            xlApp2 = CreateObject("Excel.Application")
            xlApp2.Workbooks.Open(OpenFileDialog1.FileName)
            NameLen = OpenFileDialog1.FileName.Length
            LastSep = OpenFileDialog1.FileName.LastIndexOf("\")
            sName = OpenFileDialog1.FileName.Substring(LastSep + 1, NameLen - LastSep - 5)
            Label3.Text = sName

            xlsheet = xlApp2.Worksheets(1)
            xlsheet.Application.Visible = True
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The named mutex allows one running copy. WaitOne(0) returns at once instead of waiting.
        ' The mutex is held until Form1_Closed closes it.
        ObjMutex = New System.Threading.Mutex(False, "kozotai")

        If ObjMutex.WaitOne(0, False) = False Then
            MessageBox.Show("既に起動しています。", "二重起動防止")
            System.Windows.Forms.Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Releases until the runtime reference count reaches 0 and ignores errors. It always sets the
    ''' caller's variable to Nothing.
    ''' </summary>
    Private Sub MRComObject(ByRef objCom As Object)
        Try
            If Not objCom Is Nothing AndAlso _
               Marshal.IsComObject(objCom) Then

                Dim r As Integer = 0
                Do
                    r = Marshal.ReleaseComObject(objCom)
                Loop While r > 0
            End If
        Catch ex As Exception
            '例外処理はある場合
        Finally
            objCom = Nothing
        End Try
    End Sub


    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The sheet and book go before the applications that own them.
        MRComObject(xlsheet)
        MRComObject(xlBook)
        MRComObject(xlApp)
        MRComObject(xlApp2)
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ObjMutex.Close()
    End Sub

End Class
