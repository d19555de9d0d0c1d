Option Strict Off
Option Explicit On
''' <summary>
''' Wait form shown while Excel output runs; Excel_Output closes it afterwards.
''' </summary>
Friend Class frmWait
	Inherits System.Windows.Forms.Form
End Class
