' Form that keeps its width fixed and lets the height switch between a full size and a compact
' size when the form is double-clicked.
Option Strict On

Public Class F_Infomation
    Private _DefaultWidth As Integer = 369
    Private _DefaultHeight As Integer = 227
    Private _SmallHeight As Integer = 92

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub F_Infomation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        txtJP.TabStop = False
        txtENG.TabStop = False

        ' Minimum and maximum share the default width, so the form cannot be resized horizontally;
        ' height may range from 92 to 227.
        Me.MaximumSize = New System.Drawing.Size(_DefaultWidth, _DefaultHeight)
        Me.MinimumSize = New System.Drawing.Size(_DefaultWidth, _SmallHeight)
    End Sub

    Private Sub F_Infomation_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        Me.Width = _DefaultWidth
        ' Any height other than the full height, including one reached by dragging, goes back to
        ' full; only the full height collapses to compact.
        If Me.Height = _DefaultHeight Then
            Me.Height = _SmallHeight
        Else
            Me.Height = _DefaultHeight
        End If
    End Sub

    Private Sub F_Infomation_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        If Me.Width <> _DefaultWidth Then Me.Width = _DefaultWidth
    End Sub

End Class
