Namespace LanreTec
''' <summary>
''' Owner-drawn list box that paints its own items over a transparent background.
''' </summary>
Public Class TransparentListBox
    Inherits ListBox

    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = Color.Transparent
        MyBase.DrawMode = DrawMode.OwnerDrawFixed
    End Sub
    Public Overrides Property DrawMode() As System.Windows.Forms.DrawMode
        Get
            ' Each read resets the base mode to OwnerDrawFixed, so a different value assigned
            ' through the setter lasts only until the next read.
            MyBase.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
            Return MyBase.DrawMode
        End Get
        Set(ByVal value As Windows.Forms.DrawMode)
            MyBase.DrawMode = value
        End Set
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        ' Every item is painted in OnPaint, so a selection change needs a repaint to move the
        ' highlight.
        Invalidate()
        MyBase.OnSelectedIndexChanged(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Picks the first item whose bottom lies below the click; with 13-pixel items, y=20
        ' selects item 1. A click below every item leaves no selection.
        SelectedIndex = -1
        For i As Integer = 0 To Items.Count - 1
            Dim rect As Rectangle = GetItemRectangle(i)
            If rect.Y + GetItemRectangle(i).Height - e.Y > 0 Then
                SelectedIndex = i
                Exit For
            End If
        Next
        If Focused = False Then Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The highlight appears only while the control has focus.
        If Focused And SelectedIndex > -1 Then
            e.Graphics.FillRectangle(Brushes.DodgerBlue, GetItemRectangle(SelectedIndex))
        End If
        Dim sf As New StringFormat
        sf.LineAlignment = StringAlignment.Center

        For i As Integer = 0 To Items.Count - 1
            e.Graphics.DrawString(GetItemText(Items(i)), Font, New SolidBrush(ForeColor), GetItemRectangle(i), sf)
        Next
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
