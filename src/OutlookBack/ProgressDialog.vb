' Shows progress in a small always-on-top form that is placed at the bottom-right of its screen's
' working area and can be dragged by its client area, handled in WndProc. It drops to half opacity
' when the mouse leaves and returns to full when the form or its label or progress bar is hovered.
' Cancel forwards to the MainForm given to the constructor.
Imports App.Strings

Namespace OutlookBack
Public Class ProgressDialog
    Private isMouseDown As Boolean = False
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const MK_LBUTTON As Integer = &H1

    Private start_point As New Point
    Private isCancelled As Boolean = False
    Public ParentWindow As MainForm
    Public Sub New(parent As MainForm)
        InitializeComponent()
        ParentWindow = parent
    End Sub
    Private Sub ProgressDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim area = Screen.GetWorkingArea(Me)
        DoubleBuffered = True
        ' Leaves a 10-pixel margin from the right and bottom edges of the working area, which
        ' excludes the taskbar.
        Location = New Point(area.Right - Width - 10, area.Bottom - Height - 10)
        ProgressBar.Value = 0
        TopMost = True
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_LBUTTONDOWN Then
            ' Saves the cursor's offset from the form's corner so that dragging keeps that offset.
            start_point.X = MousePosition.X - Location.X
            start_point.Y = MousePosition.Y - Location.Y
        ElseIf m.Msg = WM_MOUSEMOVE Then
            ' Compared for equality with MK_LBUTTON, so the form moves only while the left button
            ' alone is held. Holding Shift or Ctrl changes WParam and the drag stops.
            If m.WParam.ToInt32 = MK_LBUTTON Then
                Me.Left = MousePosition.X - start_point.X
                Me.Top = MousePosition.Y - start_point.Y
            End If
        End If
        MyBase.WndProc(m)
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The label changes at once; stopping the work is left to the parent's CancelRefresh.
        Label1.Text = StringTable.CancellingText()
        ParentWindow.CancelRefresh()
    End Sub
    Private Sub ProgressDialog_MouseHover(sender As Object, e As EventArgs) Handles MyBase.MouseHover
        ' Form.Opacity clamps values above 1, so 100 means fully opaque.
        Opacity = 100
    End Sub
    Private Sub ProgressDialog_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        ' MouseLeave also fires when the cursor moves onto a child control; this check keeps the
        ' form opaque while the cursor is still inside it.
        If Not ClientRectangle.Contains(PointToClient(MousePosition)) Then
            Opacity = 0.5
        End If
    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
    End Sub

    Private Sub Label1_MouseEnter(sender As Object, e As EventArgs) Handles Label1.MouseEnter
        ProgressDialog_MouseHover(sender, e)
    End Sub

    Private Sub ProgressBar_MouseEnter(sender As Object, e As EventArgs) Handles ProgressBar.MouseEnter
        ProgressDialog_MouseHover(sender, e)
    End Sub
End Class
End Namespace
