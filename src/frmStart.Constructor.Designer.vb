Partial Class frmStart
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.frmMain
        My.Forms.frmMain.Show()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents cmdQuit As System.Windows.Forms.Button
    Public WithEvents cmdHojo As System.Windows.Forms.Button
    Public WithEvents _Label1_23 As System.Windows.Forms.Label
    Public WithEvents _Label1_22 As System.Windows.Forms.Label
    Public WithEvents _Label1_19 As System.Windows.Forms.Label
    Public WithEvents lblTel As System.Windows.Forms.Label
    Public WithEvents lblBusyo As System.Windows.Forms.Label
    Public WithEvents _Label1_17 As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents lblKigyoName As System.Windows.Forms.Label
    Public WithEvents lblKigyoCode As System.Windows.Forms.Label
    Public WithEvents _Label1_16 As System.Windows.Forms.Label
    Public WithEvents _Label1_15 As System.Windows.Forms.Label
    Public WithEvents _Label1_14 As System.Windows.Forms.Label
    Public WithEvents _Label1_13 As System.Windows.Forms.Label
    Public WithEvents _Label1_12 As System.Windows.Forms.Label
    Public WithEvents _Label1_11 As System.Windows.Forms.Label
    Public WithEvents _Label1_10 As System.Windows.Forms.Label
    Public WithEvents _Label1_9 As System.Windows.Forms.Label
    Public WithEvents _Label1_8 As System.Windows.Forms.Label
    Public WithEvents _Label1_7 As System.Windows.Forms.Label
    Public WithEvents _Label1_6 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents lblMaster As System.Windows.Forms.Label
    Public WithEvents lblData As System.Windows.Forms.Label
    Public WithEvents _Label1_5 As System.Windows.Forms.Label
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Option2 As System.Windows.Forms.RadioButton
    Public WithEvents Option1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdZero0 As System.Windows.Forms.Button
    Public WithEvents cmdZero1 As System.Windows.Forms.Button
    Public WithEvents cmdZero2 As System.Windows.Forms.Button
    Public WithEvents cmdZero3 As System.Windows.Forms.Button
    Public WithEvents cmdZero4 As System.Windows.Forms.Button
    Public WithEvents cmdZero5 As System.Windows.Forms.Button
    Public WithEvents cmdZero6 As System.Windows.Forms.Button
    Public WithEvents cmdZero7 As System.Windows.Forms.Button
    Public WithEvents cmdZero8 As System.Windows.Forms.Button
    Public WithEvents _Picture1_0 As System.Windows.Forms.PictureBox
    Public WithEvents cmdNew8 As System.Windows.Forms.Button
    Public WithEvents cmdEdit8 As System.Windows.Forms.Button
    Public WithEvents cboR8 As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew7 As System.Windows.Forms.Button
    Public WithEvents cmdEdit7 As System.Windows.Forms.Button
    Public WithEvents cboR7 As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew6 As System.Windows.Forms.Button
    Public WithEvents cmdEdit6 As System.Windows.Forms.Button
    Public WithEvents cboR6 As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew5 As System.Windows.Forms.Button
    Public WithEvents cmdEdit5 As System.Windows.Forms.Button
    Public WithEvents cboR5 As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew4 As System.Windows.Forms.Button
    Public WithEvents cmdEdit4 As System.Windows.Forms.Button
    Public WithEvents cboR4 As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew3 As System.Windows.Forms.Button
    Public WithEvents cmdEdit3 As System.Windows.Forms.Button
    Public WithEvents cboR3 As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew2 As System.Windows.Forms.Button
End Class
