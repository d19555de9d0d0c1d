' Copies the font style of the system message box onto a form and its controls.
' cWindow.MessageBoxFont supplies the face name and the bold, italic, underline and strikeout
' flags, which are applied to the form and then to each control according to its type name. Some
' types also get colours copied from the form or set to fixed values. One command button may be
' disabled when bMeti is set. Option Strict Off is required here because several properties are
' set through late binding.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Drawing.Text
Imports MimeKit
Imports MailKit.Net.Smtp
Imports MailKit.Net.Pop3
Imports System.Linq

Partial Module modMain
	
	''' <summary>
	''' The form and its controls are changed in place, so call this after the controls exist; only
	''' controls already in frm.Controls at that point are affected.
	''' </summary>
	Public Sub InitControl(ByRef frm As System.Windows.Forms.Form)

		Dim a As Integer
		Dim s As String
		Dim p As Single
		Dim b As Boolean
		Dim i As Boolean
		Dim u As Boolean
		Dim st As Boolean
		Dim clsWindow As cWindow
		
		
		' MessageBoxFont fills the locals by reference; nothing below sets a font size, so each
		' control keeps its own size.
		clsWindow = New cWindow

		'MessageBoxのフォントを取得
		clsWindow.MessageBoxFont(frm, s, p, b, i, u, st)

		' Each VB6.FontChange call returns a new Font rather than editing the old one, which is
		' why every result is assigned back to Font.
		With frm.Font
			frm.Font = VB6.FontChangeName(frm.Font, s)
			frm.Font = VB6.FontChangeBold(frm.Font, b)
			frm.Font = VB6.FontChangeItalic(frm.Font, i)
			frm.Font = VB6.FontChangeUnderline(frm.Font, u)
			frm.Font = VB6.FontChangeStrikeout(frm.Font, st)
		End With
		' frm.Controls holds only direct children, so controls nested inside a container are not
		' visited, and any type name not listed below is left unchanged.
		For a = 0 To frm.Controls.Count - 1
			Select Case TypeName(frm.Controls(a))
				Case "Label"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						' A Tag of "X" keeps the label's own bold setting; a control whose Tag is
						' Nothing compares as an empty string here and so takes the bold flag like
						' any other.
						If Not frm.Controls(a).Tag = "X" Then
							frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						End If
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
				Case "Label3D"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						If Not frm.Controls(a).Tag = "X" Then
							frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						End If
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
				Case "DataGridView"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						If Not frm.Controls(a).Tag = "X" Then
							frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						End If
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
				' CommandEx is the only type that gets fixed colours as well as the font.
				Case "CommandEx"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
					' The same OLE colour value is given to EndColor just below, so both colours
					' come from the same value.
					frm.Controls(a).BackColor = System.Drawing.ColorTranslator.FromOle(-2147483633)
					' EndColor, SolidFont and HiliteColor are reached through late binding on
					' CObj, so a control of this name without these properties fails at run time,
					' not at compile time.
					CObj(frm.Controls(a)).EndColor = -2147483633
					CObj(frm.Controls(a)).SolidFont = False
					frm.Controls(a).ForeColor = System.Drawing.ColorTranslator.FromOle(-2147483640)
					CObj(frm.Controls(a)).HiliteColor = 14737632
				Case "Frame"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
				Case "CheckBox"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
					' CheckBox takes the form's background so it blends with the form.
					frm.Controls(a).BackColor = frm.BackColor
				Case "OptionButton"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
					' OptionButton takes both the background and the text colour from the form.
					frm.Controls(a).BackColor = frm.BackColor
					frm.Controls(a).ForeColor = frm.ForeColor
				Case "ComboBox"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
				Case "CommandButton"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
					If bMeti Then
						' The caption must match exactly, including the accelerator marker, or the
						' button stays enabled.
						If frm.Controls(a).Text = "更新(&S)" Then
							frm.Controls(a).Enabled = False
						End If
					End If
				Case "TextBox"
					With frm.Controls(a).Font
						frm.Controls(a).Font = VB6.FontChangeName(frm.Controls(a).Font, s)
						frm.Controls(a).Font = VB6.FontChangeBold(frm.Controls(a).Font, b)
						frm.Controls(a).Font = VB6.FontChangeItalic(frm.Controls(a).Font, i)
						frm.Controls(a).Font = VB6.FontChangeUnderline(frm.Controls(a).Font, u)
						frm.Controls(a).Font = VB6.FontChangeStrikeout(frm.Controls(a).Font, st)
					End With
			End Select
		Next a
		' The cWindow instance is needed only for the font lookup and is released here.
		clsWindow = Nothing
	End Sub
	
End Module
