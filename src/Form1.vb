' A Windows Forms editor for straight line segments drawn on WorkingPanel, where the user can add,
' drag, delete, save and load them. Each Line2D brings two 16x16 PictureBox handles;
' SetHandleToLine wires their mouse events to Handle_Down, Handle_Move and Handle_Up, which share
' dragstart_pos, cur_dragged_line and isdragstarthandle to move a handle together with the
' matching endpoint. WorkingPanel_Paint redraws every segment from the lines list, so each change
' ends with WorkingPanel.Refresh. Files hold one segment per text line as four comma-separated
' integers, and idirectory_path carries the last used folder between the save and open dialogs.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Mouse position inside the handle at mouse down; Handle_Move measures each move against this
    ''' grab point.
    ''' </summary>
    Dim dragstart_pos As Point

    ''' <summary>
    ''' Every segment on the panel, in creation or file order; Paint draws from it and save writes
    ''' it in this order.
    ''' </summary>
    Dim lines As New List(Of Line2D)
    ''' <summary>
    ''' Segment whose handle is being dragged, or Nothing when no drag is active; set in
    ''' Handle_Down, cleared in Handle_Up.
    ''' </summary>
    Dim cur_dragged_line As Line2D
    Dim isdragstarthandle As Boolean = True    'start側か？

    Dim saveFileDialog1 As New SaveFileDialog
    Dim openFileDialog1 As New OpenFileDialog()
    ''' <summary>
    ''' Starting folder for both dialogs, replaced by the chosen file's folder after each successful
    ''' dialog.
    ''' </summary>
    Dim idirectory_path As String = ""

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        openFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        ' オブジェクトのプロパティを設定します。
        saveFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.RestoreDirectory = True
        saveFileDialog1.OverwritePrompt = True
        ' The field was just initialized to an empty string, so the dialogs always start in My
        ' Documents.
        If idirectory_path = "" Then
            idirectory_path = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
    End Sub

    Private Sub Handle_Down(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then  '左クリックでドラッグ有効
            cur_dragged_line = Nothing
            ' Handles are matched by reference, which tells both the owning line and which end was
            ' grabbed.
            For Each l As Line2D In lines
                If l.starthandle Is sender Then
                    cur_dragged_line = l
                    isdragstarthandle = True
                    Exit For
                ElseIf l.endhandle Is sender Then
                    cur_dragged_line = l
                    isdragstarthandle = False
                    Exit For
                End If
            Next
            ' e.Location is relative to the handle, so this is the grab point within the 16x16
            ' box, e.g. (5,3).
            dragstart_pos = e.Location
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then    '右クリックで線の削除
            Dim rt As DialogResult = MessageBox.Show("線を削除しますか？", "マップエディタ", MessageBoxButtons.YesNo)
            If rt = DialogResult.Yes Then   '削除OKならば
                For Each l As Line2D In lines
                    ' Exit For right after Remove stops the loop from enumerating the list it just
                    ' changed.
                    If l.starthandle Is sender Or l.endhandle Is sender Then
                        WorkingPanel.Controls.Remove(l.starthandle)
                        WorkingPanel.Controls.Remove(l.endhandle)
                        lines.Remove(l)
                        WorkingPanel.Refresh()
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub Handle_Move(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only SetHandleToLine attaches this handler, so sender is a handle PictureBox.
        Dim picbox As PictureBox = CType(sender, PictureBox)
        Dim ppos As Point = e.Location
        If e.Button = Windows.Forms.MouseButtons.Left Then  'ドラックする
            ' The handle moves with the mouse, so the offset from the grab point is the travel
            ' since the last move: grabbed at (5,3), now at (9,1), the handle shifts by (4,-2) and
            ' the cursor is back at (5,3) within it.
            Dim diffx As Integer = ppos.X - dragstart_pos.X
            Dim diffy As Integer = ppos.Y - dragstart_pos.Y

            picbox.Left += diffx
            picbox.Top += diffy
            '繋がってる線も動かす
            If Not cur_dragged_line Is Nothing Then
                If isdragstarthandle = True Then
                    ' Adding 8, half the 16-pixel handle size, keeps the endpoint at the handle
                    ' centre, as the Line2D constructors set it.
                    cur_dragged_line.startpos.X = picbox.Left + 8   'ボタンの中心 
                    cur_dragged_line.startpos.Y = picbox.Top + 8    'ボタンの中心
                Else
                    cur_dragged_line.endpos.X = picbox.Left + 8     'ボタンの中心
                    cur_dragged_line.endpos.Y = picbox.Top + 8      'ボタンの中心
                End If
            End If
            WorkingPanel.Refresh()
        End If
        ' Shows the handle centre in panel coordinates on every mouse move, dragging or not.
        ToolStripStatusLabel1.Text = picbox.Location.X + 8 & ":" & picbox.Location.Y + 8
    End Sub

    Private Sub Handle_Up(ByVal sender As Object, ByVal e As MouseEventArgs)
        cur_dragged_line = Nothing
    End Sub

    Private Sub AddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' A new segment takes the default Line2D position; it must be listed, placed on the panel
        ' and wired before Refresh draws it.
        Dim nl As New Line2D()
        lines.Add(nl)
        nl.ShowHandle(WorkingPanel)
        SetHandleToLine(nl)
        WorkingPanel.Refresh()
    End Sub

    Private Sub WorkingPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles WorkingPanel.Paint
        Dim g As Graphics = e.Graphics
        '消す
        g.Clear(Color.White)
        If lines.Count > 0 Then
            For Each l As Line2D In lines
                g.DrawLine(Pens.Black, l.startpos.X, l.startpos.Y, l.endpos.X, l.endpos.Y)
            Next
        End If
    End Sub

    Private Sub 上書き保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上書き保存ToolStripButton.Click
        ' With no lines, no dialog is shown and nothing is written.
        If lines.Count = 0 Then
            Return
        End If
        'ダイアログで保存する
        saveFileDialog1.InitialDirectory = idirectory_path
        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            idirectory_path = Path.GetDirectoryName(saveFileDialog1.FileName)
            Dim outs As Stream = saveFileDialog1.OpenFile()
            If outs IsNot Nothing Then
                Dim outfile As StreamWriter = New StreamWriter(outs)
                '順番に書き出す
                For Each l As Line2D In lines
                    ' One text line per segment; a default new segment writes "108,208,408,208".
                    outfile.WriteLine(l.startpos.X & "," & l.startpos.Y & "," & l.endpos.X & "," & l.endpos.Y)
                Next
                ' Closing the writer flushes the text and closes the dialog's stream.
                outfile.Close()
            End If
        End If
    End Sub

    ' Event handler for the File--->Open menu command.
    Private Sub 開くToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 開くToolStripButton.Click
        Dim myStream As Stream = Nothing
        openFileDialog1.InitialDirectory = idirectory_path
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            idirectory_path = Path.GetDirectoryName(openFileDialog1.FileName)
            Try
                myStream = openFileDialog1.OpenFile()
                If (myStream IsNot Nothing) Then
                    ' Insert code to read the stream here.
                    Dim sreader As New StreamReader(myStream)
                    ' Existing lines are cleared only once the chosen file has been opened.
                    ClearAllLines()
                    While sreader.EndOfStream = False
                        Dim sl = Split(sreader.ReadLine, ",")
                        ' The four text fields are converted to Integer for the constructor; a row
                        ' with fewer fields or non-numeric text throws into the Catch, leaving the
                        ' lines read before it in the list.
                        Dim nl As New Line2D(sl(0), sl(1), sl(2), sl(3))
                        lines.Add(nl)
                        nl.ShowHandle(WorkingPanel)
                        SetHandleToLine(nl)
                    End While
                    WorkingPanel.Refresh()
                End If
            Catch Ex As Exception
                MessageBox.Show("Cannot read file from disk. Original error: " & Ex.Message)
            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (myStream IsNot Nothing) Then
                    myStream.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each handle is taken off the panel and disposed before the list is emptied; callers must
    ''' Refresh to erase the drawn segments.
    ''' </summary>
    Private Sub ClearAllLines()
        'すべてのラインを消す
        For Each l As Line2D In lines
            WorkingPanel.Controls.Remove(l.starthandle)
            WorkingPanel.Controls.Remove(l.endhandle)
            l.starthandle.Dispose()
            l.endhandle.Dispose()
        Next
        lines.Clear()

    End Sub

    ''' <summary>
    ''' Every handle gets the same three handlers; Handle_Down finds start or end by searching
    ''' lines, so the line must already be in that list.
    ''' </summary>
    Private Sub SetHandleToLine(ByVal nl As Line2D)
        '線に関連づけられているハンドルの動作を登録
        '始点
        AddHandler nl.starthandle.MouseDown, AddressOf Me.Handle_Down
        AddHandler nl.starthandle.MouseMove, AddressOf Me.Handle_Move
        AddHandler nl.starthandle.MouseUp, AddressOf Me.Handle_Up
        '終点
        AddHandler nl.endhandle.MouseDown, AddressOf Me.Handle_Down
        AddHandler nl.endhandle.MouseMove, AddressOf Me.Handle_Move
        AddHandler nl.endhandle.MouseUp, AddressOf Me.Handle_Up
    End Sub

    Private Sub 新規作成ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新規作成ToolStripButton.Click
        ClearAllLines()
        WorkingPanel.Refresh()
    End Sub

End Class
