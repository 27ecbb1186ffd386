Module Module1
    ''' <summary>
    ''' The number of the Form3 button last clicked: 1 OK, 2 次, 3 クリアー or キャンセル. 0 means none.
    ''' </summary>
    Public Kakunin As Integer
    ''' <summary>
    ''' True whenever Form3 is not showing. It ends Kform3's wait and the watch in
    ''' BackgroundWorker1_DoWork.
    ''' </summary>
    Public F3Flag As Boolean = True
End Module
