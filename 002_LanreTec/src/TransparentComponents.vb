Namespace LanreTec
''' <summary>
''' Tab control that paints its own surface: a background image stretched to fit, or a white fill,
''' with tab captions and separator lines drawn on top.
''' </summary>
Public Class TransparentTabControl
    Inherits TabControl
    ''' <summary>
    ''' Backing field for Image. When it is Nothing, OnPaint fills the control with white instead.
    ''' </summary>
    Private Image_ As Image
    Sub New()
        MyBase.New()
        ' Double buffering together with AllPaintingInWmPaint lets background and foreground be
        ' drawn in one buffered pass. UserPaint is left off here and is switched on later, in
        ' OnPaintBackground.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, False)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Public Property Image() As Image
        Get
            Return Image_
        End Get

        Set(ByVal value As Image)
            Image_ = value
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' UserPaint is switched on at the first background paint. From then on OnPaint below does
        ' the drawing instead of the native tab rendering.
        SetStyle(ControlStyles.UserPaint, True)
        MyBase.OnPaintBackground(pevent)
    End Sub

    ''' <summary>
    ''' Drawing order is background, then each tab's caption, then its separator line. The base call
    ''' comes last, so Paint event handlers draw over all of this.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Image_ Is Nothing Then
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(Point.Empty, Size))
        Else
            ' The image is stretched to the full control size, without keeping its aspect ratio.
            e.Graphics.DrawImage(Image, 0, 0, Width, Height)
        End If
        Dim TextFormat As StringFormat = New StringFormat
        TextFormat.Alignment = StringAlignment.Center
        TextFormat.LineAlignment = StringAlignment.Center
        For i As Integer = 0 To TabCount - 1
            ' The selected tab gets a dark gray outline 2 px narrower and 3 px shorter than its
            ' tab rectangle, with its caption at a fixed offset of (5, 4). Every other tab's
            ' caption is centred in its rectangle using TextFormat.
            If SelectedIndex = i Then
                e.Graphics.DrawRectangle(Pens.DarkGray, GetTabRect(SelectedIndex).X, GetTabRect(SelectedIndex).Y, GetTabRect(SelectedIndex).Width - 2, GetTabRect(SelectedIndex).Height - 3)
                e.Graphics.DrawString(TabPages.Item(i).Text, TabPages.Item(i).Font, Brushes.Black, GetTabRect(i).X + 5, GetTabRect(i).Y + 4)
            Else
                e.Graphics.DrawString(TabPages.Item(i).Text, TabPages.Item(i).Font, Brushes.Black, GetTabRect(i), TextFormat)
            End If
            ' Each tab gets a vertical separator 4 px right of its right edge, 3 px shorter than
            ' the tab. Example: a tab rect with X=10, Width=60, Y=2, Height=20 gives a line at
            ' x=74 running from y=2 to y=19.
            e.Graphics.DrawLine(Pens.DarkGray, New Point(GetTabRect(i).X + GetTabRect(i).Width + 4, GetTabRect(i).Y), New Point(GetTabRect(i).X + GetTabRect(i).Width + 4, GetTabRect(i).Y + GetTabRect(i).Height - 3))
        Next
        MyBase.OnPaint(e)
    End Sub
End Class


''' <summary>
''' Text box that draws its own text over a transparent background while the mouse is away. While
''' the pointer moves over it, painting goes back to the native edit control.
''' </summary>
Public Class TransparentTextBox
    Inherits TextBox
    Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Turning UserPaint off hands painting back to the native control. Reassigning Font to
        ' itself and invalidating makes the next paint run under the changed style.
        SetStyle(ControlStyles.UserPaint, False)
        Font = Font
        Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        ' When the pointer leaves, custom painting resumes under the same reassign-and-invalidate
        ' step.
        SetStyle(ControlStyles.UserPaint, True)
        Font = Font
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Text is drawn in a rectangle the size of the control, shifted to (-1, 1). LineLimit keeps
    ''' partly visible lines from being drawn.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim OwnStyle As StringFormat = New StringFormat(StringFormatFlags.LineLimit)
        ' NullChar means no masking. Otherwise one PasswordChar is drawn per character of Text, so
        ' "abc" with '*' shows "***".
        If PasswordChar = ControlChars.NullChar Then
            e.Graphics.DrawString(Text, Font, New SolidBrush(ForeColor), New Rectangle(New Point(-1, 1), Size), OwnStyle)
        Else
            e.Graphics.DrawString(New String(PasswordChar, Text.Length), Font, New SolidBrush(ForeColor), New Rectangle(New Point(-1, 1), Size), OwnStyle)
        End If
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
