''' <summary>
''' Holds one segment's two endpoints and a 16x16 PictureBox handle for each, with every endpoint at
''' its handle's centre, 8 pixels from the handle's top-left corner. The parameterless constructor
''' builds a default horizontal segment; the other rebuilds one from saved coordinates. ShowHandle
''' then places both handles on a panel.
''' </summary>
Public Class Line2D
    Public startpos As Point
    Public endpos As Point
    Public starthandle As PictureBox
    Public endhandle As PictureBox

    Public Sub New()
        'start ハンドル
        starthandle = New PictureBox
        ' Start and end handles use two different images so the ends can be told apart.
        starthandle.Image = My.Resources.handle
        starthandle.Left = 100
        starthandle.Top = 200
        starthandle.Width = 16
        starthandle.Height = 16
        startpos.X = starthandle.Left + 8
        startpos.Y = starthandle.Top + 8
        'end ハンドル
        endhandle = New PictureBox
        endhandle.Image = My.Resources.ehandle
        endhandle.Left = 400
        endhandle.Top = 200
        endhandle.Width = 16
        endhandle.Height = 16
        endpos.X = endhandle.Left + 8
        endpos.Y = endhandle.Top + 8
    End Sub


    ''' <summary>
    ''' The inverse of the default placement: the corner is the point minus 8, so (108,208) puts the
    ''' start handle at (100,200).
    ''' </summary>
    Public Sub New(ByVal sx As Integer, ByVal sy As Integer, ByVal ex As Integer, ByVal ey As Integer)
        'start ハンドル
        starthandle = New PictureBox
        starthandle.Image = My.Resources.handle
        starthandle.Left = sx - 8
        starthandle.Top = sy - 8
        starthandle.Width = 16
        starthandle.Height = 16
        startpos.X = sx
        startpos.Y = sy
        'end ハンドル
        endhandle = New PictureBox
        endhandle.Image = My.Resources.ehandle
        endhandle.Left = ex - 8
        endhandle.Top = ey - 8
        endhandle.Width = 16
        endhandle.Height = 16
        endpos.X = ex
        endpos.Y = ey

    End Sub

    ''' <summary>
    ''' Only the handles become panel controls; the segment itself is drawn by the panel's Paint
    ''' handler.
    ''' </summary>
    Public Sub ShowHandle(ByVal wpanel As System.Windows.Forms.Panel)
        wpanel.Controls.Add(starthandle)
        wpanel.Controls.Add(endhandle)
    End Sub
End Class
