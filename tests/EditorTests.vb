' WinForms under Mono crashes when test classes run in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user would: toolbar buttons, the handles' own mouse events, and the dialogs
''' answered from a timer that ticks while they are up.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' Non-public instance members reached by reflection: the protected mouse handlers on Control,
    ''' each dialog's msgbox_text field and the main form hooks on My.Application.
    ''' </summary>
    Private Const NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly form As New Form1
    ''' <summary>
    ''' A folder under the temp path with a random name, so tests share no files; Dispose deletes it
    ''' with everything in it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Tick is raised on the UI thread, so it also fires while a modal dialog runs its own message
    ''' loop, and a dialog waits about 50 ms for its answer.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 50}
    ' Each answer is {button, file name or Nothing}; each dialog that came up leaves its message.
    Private ReadOnly answers As New Queue(Of String())
    ''' <summary>
    ''' One entry per answered dialog, in the order they appeared; it is Nothing for a dialog that
    ''' has no msgbox_text field.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)

    ''' <summary>
    ''' The timer starts before the form is shown, so any dialog raised from then on gets an answer.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(folder)
        AddHandler timer.Tick, AddressOf AnswerDialog
        timer.Start()
        form.Show()
    End Sub

    ''' <summary>
    ''' The timer goes first, so no tick touches a form that is closing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        form.Close()
        Directory.Delete(folder, True)
    End Sub

    Private Sub AnswerDialog(sender As Object, e As EventArgs)
        ' OpenForms is copied because the click below closes the dialog, and that changes the
        ' collection.
        Dim open As New List(Of Form)
        For Each f As Form In Application.OpenForms
            open.Add(f)
        Next
        ' A dialog that was answered keeps its result until it is shown again. With no answer
        ' waiting, OK is pressed: a dialog without that button fails the test instead of hanging.
        For Each f In open.Where(Function(d) d.Modal AndAlso d.Visible AndAlso d.DialogResult = DialogResult.None)
            Dim answer = If(answers.Count > 0, answers.Dequeue(), {"OK", Nothing})
            ' The null-conditional leaves Nothing when the field does not exist, instead of
            ' throwing.
            messages.Add(CStr(f.GetType().GetField("msgbox_text", NonPublic)?.GetValue(f)))
            ' Only the editable combo box of a file dialog has the DropDown style, so the file
            ' name goes there.
            If answer(1) IsNot Nothing Then Find(Of ComboBox)(f, Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = answer(1)
            Find(Of Button)(f, Function(b) b.Text = answer(0)).PerformClick()
            ' Only one dialog is answered per tick; a dialog opened by this click is answered on a
            ' later tick.
            Return
        Next
    End Sub

    ''' <summary>
    ''' Depth-first search that checks each control before its children, in Controls order. It
    ''' returns the first match, or Nothing.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, match As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso match(CType(c, T)) Then Return CType(c, T)
            Dim inner = Find(c, match)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' PerformClick runs the handler before returning, so a dialog it opens blocks here until a
    ''' tick answers it. Every item with this text is clicked.
    ''' </summary>
    Private Sub Click(text As String)
        For Each item As ToolStripItem In form.ToolStrip1.Items
            If item.Text = text Then item.PerformClick()
        Next
        ' An answer that no dialog took must not answer the next one.
        answers.Clear()
    End Sub

    ''' <summary>
    ''' Tests index this array in Controls order, two handles per line, so index 2 is the first end
    ''' of the second line.
    ''' </summary>
    Private Function PanelHandles() As PictureBox()
        Return form.WorkingPanel.Controls.OfType(Of PictureBox)().ToArray()
    End Function

    Private Function Places() As Point()
        Return PanelHandles().Select(Function(h) h.Location).ToArray()
    End Function

    Private Shared Sub Mouse(handle As PictureBox, name As String, button As MouseButtons, x As Integer, y As Integer)
        ' The coordinates are relative to the handle, with a click count of 1.
        GetType(Control).GetMethod(name, NonPublic).Invoke(handle, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    ''' <summary>Saves through the dialog; the rows written, or Nothing when no file was written.</summary>
    Private Function Save() As String()
        Dim file = Path.Combine(folder, Path.GetRandomFileName() & ".txt")
        answers.Enqueue({"Save", file})
        Click("上書き保存")
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), Nothing)
    End Function

    Private Sub Open(ParamArray rows As String())
        Dim file = Path.Combine(folder, Path.GetRandomFileName() & ".txt")
        IO.File.WriteAllLines(file, rows)
        answers.Enqueue({"Open", file})
        Click("開く")
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindow()
        Dim app As New Global.LineMapEdit.My.MyApplication
        app.GetType().GetMethod("OnCreateMainForm", NonPublic).Invoke(app, Nothing)
        Dim main As Form1 = app.GetType().GetProperty("MainForm", NonPublic).GetValue(app)
        Assert.Equal("マップエディット（ハンドルのドラッグで移動、右クリックで削除）", main.Text)
        Assert.Equal({"新規作成", "開く", "上書き保存", "線追加"}, main.ToolStrip1.Items.OfType(Of ToolStripButton).Select(Function(b) b.Text))
        Assert.Same(main.StatusStrip1, main.ToolStripStatusLabel1.Owner)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub AddLinePutsAHandleAtEachEnd()
        Click("線追加")
        ' The saved row is each location plus 8, the handle's center: (100,200) gives 108,208.
        Assert.Equal({New Point(100, 200), New Point(400, 200)}, Places())
        Assert.Equal({"108,208,408,208"}, Save())
    End Sub

    <Fact>
    Public Sub DragMovesOnlyThatEndOfThatLine()
        Click("線追加")
        Click("線追加")
        Dim handle = PanelHandles()(2)
        ' Pressing at (5,5) and moving to (25,45) is a move of (20,40), so the handle goes from
        ' (100,200) to (120,240).
        Mouse(handle, "OnMouseDown", MouseButtons.Left, 5, 5)
        Mouse(handle, "OnMouseMove", MouseButtons.Left, 25, 45)
        Mouse(handle, "OnMouseUp", MouseButtons.Left, 25, 45)
        Assert.Equal(New Point(120, 240), handle.Location)
        Assert.Equal("128:248", form.ToolStripStatusLabel1.Text)
        Assert.Equal({"108,208,408,208", "128,248,408,208"}, Save())
    End Sub

    <Fact>
    Public Sub MoveWithoutButtonShowsTheHandleCenter()
        Click("線追加")
        ' With no button held the handle stays put; the status shows its center, 400+8 and 200+8.
        Mouse(PanelHandles()(1), "OnMouseMove", MouseButtons.None, 3, 4)
        Assert.Equal("408:208", form.ToolStripStatusLabel1.Text)
        Assert.Equal(New Point(400, 200), PanelHandles()(1).Location)
    End Sub

    <Fact>
    Public Sub RightClickDeletesTheLineOnlyOnYes()
        Click("線追加")
        Click("線追加")
        answers.Enqueue({"No", Nothing})
        ' After No there are still four handles. After Yes, both handles of that line are gone.
        Mouse(PanelHandles()(1), "OnMouseDown", MouseButtons.Right, 3, 3)
        Assert.Equal(4, PanelHandles().Length)
        answers.Enqueue({"Yes", Nothing})
        Mouse(PanelHandles()(1), "OnMouseDown", MouseButtons.Right, 3, 3)
        Assert.Equal({"線を削除しますか？", "線を削除しますか？"}, messages)
        Assert.Equal(2, PanelHandles().Length)
        Assert.Equal({"108,208,408,208"}, Save())
    End Sub

    <Fact>
    Public Sub SaveWritesEachLineInOrderAndNothingForAnEmptyMap()
        ' An empty map leaves no file and raises no dialog.
        Assert.Null(Save())
        Assert.Empty(messages)
        Open("10,20,30,40", "50,60,70,80")
        Assert.Equal({"10,20,30,40", "50,60,70,80"}, Save())
    End Sub

    <Fact>
    Public Sub OpenReplacesTheMapWithTheFileRows()
        Click("線追加")
        Open("10,20,30,40", "50,60,70,80")
        ' Opening subtracts the center offset: 10,20 gives (2,12). The line added before the file
        ' was opened is gone.
        Assert.Equal({New Point(2, 12), New Point(22, 32), New Point(42, 52), New Point(62, 72)}, Places())
    End Sub

    <Fact>
    Public Sub OpenStopsAtABadRowAndKeepsTheRowsBeforeIt()
        ' The three-field row stops loading, so the first row's handles remain and the last row
        ' never loads.
        Open("10,20,30,40", "1,2,3", "50,60,70,80")
        Assert.StartsWith("Cannot read file from disk. Original error: ", messages.Last())
        Assert.Equal({New Point(2, 12), New Point(22, 32)}, Places())
    End Sub

    <Fact>
    Public Sub NewRemovesAllLines()
        Click("線追加")
        Click("線追加")
        Click("新規作成")
        Assert.Empty(PanelHandles())
        Assert.Null(Save())
    End Sub
End Class
