' A status window that shows a message and paints its background with a diagonal gradient from
' near-white to the system control color.
Imports System.Drawing.Drawing2D
Public Class StatusForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Overloads Sub Show(ByVal Message As String)
        lblStatus.Text = Message
        Show()
        ' Pumps pending window messages so the new text is drawn even if the caller keeps the UI
        ' thread busy.
        Application.DoEvents()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        ' Skips the gradient when the client area has no size, because a gradient brush cannot be
        ' built over an empty rectangle.
        If ClientRectangle <> Rectangle.Empty And ClientSize.Width > 0 And ClientSize.Height > 0 Then
            Using br = New LinearGradientBrush(ClientRectangle, Color.FromArgb(252, 252, 254), System.Drawing.SystemColors.Control, 45)
                e.Graphics.FillRectangle(br, ClientRectangle)
            End Using
        End If
    End Sub

End Class
