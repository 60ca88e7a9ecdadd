''' <summary>
''' Draws a group box as a flat one-pixel border that starts half a font height below the top, with
''' its caption shown by a child Label kept in step with Text. Font changes recompute that
''' half-height offset, which both the label position and the border use. ForeColor picks a light
''' grey border for black text and a dark grey one otherwise. Each client resize of the parent
''' forces a repaint, and mouse-down and double-click on the caption label are raised again as
''' events of the box.
''' </summary>
Class GroupBoxB
	Inherits GroupBox

	'objects
	Friend WithEvents label As New Label
	Private bordColor As Color
	'variables
	Private halfTextHeight As Integer
	Private oldParent As Control

	Public Sub New()
		label.Top = 0
		label.AutoSize = True
		Me.Controls.Add(label)
		halfTextHeight = Me.Font.Height \ 2
		label.Left = halfTextHeight
		bordColor = If(Me.ForeColor = Color.Black, Color.FromArgb(220, 220, 220), Color.FromArgb(80, 80, 80))
	End Sub

	Protected Overrides Sub OnPaint(e As PaintEventArgs)
		Dim r As Rectangle = Me.ClientRectangle
		' Moving the top edge down by half the font height puts the border line through the
		' caption's middle; e.g. Font.Height 15 gives 15 \ 2 = 7 pixels.
		r.Y += halfTextHeight
		r.Height -= halfTextHeight
		ControlPaint.DrawBorder(e.Graphics, r, bordColor, ButtonBorderStyle.Solid)
	End Sub

	Protected Overrides Sub OnParentChanged(e As EventArgs)
		' The previous parent is unhooked before the new one is hooked, so a box moved between
		' containers leaves no resize handler on its old parent.
		If oldParent IsNot Nothing Then
			RemoveHandler oldParent.ClientSizeChanged, AddressOf OnParentClientResize
		End If
		oldParent = Me.Parent
		If Me.Parent IsNot Nothing Then
			AddHandler Me.Parent.ClientSizeChanged, AddressOf OnParentClientResize
		End If
		MyBase.OnParentChanged(e)
	End Sub

	Private Sub OnParentClientResize(sender As Object, e As EventArgs)
		Me.Refresh()
	End Sub

	Protected Overrides Sub OnTextChanged(e As EventArgs)
		label.Text = Me.Text
		MyBase.OnTextChanged(e)
	End Sub

	Protected Overrides Sub OnFontChanged(e As EventArgs)
		halfTextHeight = Me.Font.Height \ 2
		label.Left = halfTextHeight
		MyBase.OnFontChanged(e)
	End Sub

	Protected Overrides Sub OnForeColorChanged(e As EventArgs)
		If Me.ForeColor = Color.Black Then
			bordColor = Color.FromArgb(220, 220, 220)
		Else
			bordColor = Color.FromArgb(80, 80, 80)
		End If
		MyBase.OnForeColorChanged(e)
	End Sub

	Friend Event labelMouseDoubleClick(sender As Object, e As MouseEventArgs)
	Friend Event labelMouseDown(sender As Object, e As MouseEventArgs)

	Private Sub label_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles label.MouseDoubleClick
		RaiseEvent labelMouseDoubleClick(sender, e)
	End Sub

	Private Sub label_MouseDown(sender As Object, e As MouseEventArgs) Handles label.MouseDown
		RaiseEvent labelMouseDown(sender, e)
	End Sub
End Class
