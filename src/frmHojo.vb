' Maintenance menu that deletes data files older than a retention period, opens a chosen data file
' in the viewer for its type, and opens the settings screens. Its handlers share module-level
' settings: gHoji holds the retention period in months, gDataPath the data folder, and gKigyoCD
' the company code used in file names. Each time the form is activated, it re-evaluates whether
' the basic settings button is usable. Each settings screen re-activates this form when it closes,
' so that check runs again after settings change. Quit shows the start menu and closes this form.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmHojo
	Inherits System.Windows.Forms.Form

	Private Sub cmdDel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDel.Click
		'------------------------------------------------------------------------
		'　処理概要　：データ保持期間を経過したデータファイルの削除
		'------------------------------------------------------------------------
		'UPGRADE_WARNING: オブジェクト Dim 変数 が初期化されていない可能性があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。
		Dim i, HojiD As Integer
		'UPGRADE_WARNING: オブジェクト ZDATE の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		Dim ZDATE As String
		'入力チェック
		If Len(Trim(gHoji)) <= 0 Then
			MsgBox("データ保持期間が設定されていません", MsgBoxStyle.Critical)
			Exit Sub
		End If
		If Len(Trim(gDataPath)) <= 0 Then
			MsgBox("データフォルダが設定されていません", MsgBoxStyle.Critical)
			Exit Sub
		End If
		'削除処理
		If MsgBox(gHoji & "ヶ月以前のデータを削除しますが、よろしいですか？", MsgBoxStyle.OkCancel + MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Exit Sub
		File1.Path = gDataPath
		File1.Pattern = "KI*.csv"
		' Cutoff is today minus gHoji months, as an eight-digit YYYYMMDD string; CDbl raises an
		' exception if gHoji is not numeric, so nothing gets deleted.
		ZDATE = VB6.Format(DateAdd(DateInterval.Month, CDbl(gHoji) * (-1), Now), "YYYYMMDD")
		HojiD = 0
		For i = 0 To File1.Items.Count - 1
			' Only names exactly 21 characters long are considered, so other KI*.csv files are
			' never deleted.
			If Len(File1.Items.Item(i)) = 21 Then
				' The 11 characters after "KI" begin with the file's date and are compared as a
				' string with the 8-character cutoff. If the first eight match, the longer string
				' sorts higher, so files dated on the cutoff day are kept and only strictly
				' earlier dates are removed.
				If Mid(File1.Items.Item(i), 3, 11) < ZDATE Then
					' File1 lists bare names, so the folder and a backslash are prefixed to form
					' the full path.
					System.IO.File.Delete(gDataPath & "\" & File1.Items.Item(i))
					HojiD = HojiD + 1
				End If
			End If
		Next 
		' HojiD counts only the files deleted in this run; it is 0 when nothing matched.
		MsgBox("データ保持期間を経過したデータ" & HojiD & "件を削除しました", MsgBoxStyle.Information)
		Exit Sub
	End Sub

	Private Sub cmdFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFile.Click
		'------------------------------------------------------------------------
		'　呼出MDI：なし
		'　呼出機能：直接ファイルを選択して内容を表示する
		'　処理概要：ファイルを選択して内容を表示する
		'　引数　　：なし
		'------------------------------------------------------------------------
		Dim CDLG As cCommonDlg
		'UPGRADE_WARNING: オブジェクト CDLG の解放を停止しています。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		CDLG = New cCommonDlg
		'-----------------------------------------------------------
		'　コモンダイアログコントロール属性設定
		'-----------------------------------------------------------
		Dim ExtType As String
		' Fourteen semicolon-separated patterns, one per supported type suffix (w0a, w0b, w01 to
		' w07, d01 to d05), each restricted to the current company code.
		ExtType = "KI*" & gKigyoCD & "*w0a.csv;KI*" & gKigyoCD & "*w0b.csv;KI*" & gKigyoCD & "*w01.csv;KI*" & gKigyoCD & "*w02.csv;KI*" & gKigyoCD & "*w03.csv;KI*" & gKigyoCD & "*w04.csv;KI*" & gKigyoCD & "*w05.csv;KI*" & gKigyoCD & "*w06.csv;KI*" & gKigyoCD & "*w07.csv;KI*" & gKigyoCD & "*d01.csv;KI*" & gKigyoCD & "*d02.csv;KI*" & gKigyoCD & "*d03.csv;KI*" & gKigyoCD & "*d04.csv;KI*" & gKigyoCD & "*d05.csv"
		With CDLG
			.Form = Me
			.FilterIndex = 1
			' The filter is a description and a pattern list, each terminated by Chr(0), giving
			' the dialog a single filter entry.
			.Filter_Renamed = "データファイル(KI*" & gKigyoCD & "[企業コード]*.csv)" & Chr(0) & ExtType & Chr(0)
			.CancelError = True
			.DialogTitle = "データファイルを開く"
			If Len(Trim(gDataPath)) > 0 Then
				.InitDir = gDataPath
			Else
				' Falls back to the application folder when no data folder is configured.
				.InitDir = My.Application.Info.DirectoryPath
			End If
			.ShowOpen()
			'-----------------------------------------------------------
			'　キャンセルボタン押下時処理
			'-----------------------------------------------------------
			If .CancelButton = True Then Exit Sub
			Dim NAME As String
			Dim SKND As String
			Dim FRNO As String
			' Strips the folder so that character positions count from the start of the bare file
			' name.
			NAME = Mid(.FileName, InStrRev(.FileName, "\") + 1)
			' Characters 15 to 17 of the name hold the type suffix; lowercasing lets upper-case
			' names match the cases below.
			SKND = LCase(Mid(NAME, 15, 3))
			' Each suffix maps to a viewer code passed to OpenCsv along with the date portion
			' (characters 3 to 10) run through NzD. Several d and w suffixes share a code, for
			' example w01 and d01 both open as "311". A suffix not listed opens nothing and shows
			' no message.
			Select Case SKND
				'ccop301x
				Case "w0a"
					' 　修正日Ｈ27.9.2対応　ccop301aが地図入力来局位置、fenrera360は最大６箇所、301x１箇所になったので削除
					'            add 20160111 ------------>>>
					OpenCsv("301", NzD(Mid(NAME, 3, 8)), .FileName)
					'            add 20160111 <<<------------
					'ccop301x
				Case "w0b"
					OpenCsv("302", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop311a
				Case "w01"
					OpenCsv("311", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop311x
				Case "w02"
					OpenCsv("312", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop32
				Case "w03"
					OpenCsv("32", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop33a
				Case "w04"
					OpenCsv("33", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop3401
				Case "w05"
					OpenCsv("34", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop35xa
				Case "w06"
					OpenCsv("35", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop36
				Case "w07"
					OpenCsv("36", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop311只
				Case "d01"
					OpenCsv("311", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop311x
				Case "d02"
					OpenCsv("312", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop32
				Case "d03"
					OpenCsv("32", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop33
				Case "d04"
					OpenCsv("33", NzD(Mid(NAME, 3, 8)), .FileName)
					'ccop37
				Case "d05"
					OpenCsv("37", NzD(Mid(NAME, 3, 8)), .FileName)
			End Select
		End With
		'-----------------------------------------------------------
		'　解放
		'-----------------------------------------------------------
		''- #1  UPGRADE_NOTE: オブジェクト CDLG をガベージ コレクションの対象としてマークしました。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		CDLG = Nothing
		Exit Sub
	End Sub

	Private Sub cmdKankyo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKankyo.Click
		'------------------------------------------------------------------------
		'　処理概要　：環境設定画面の呼び出し
		'------------------------------------------------------------------------
		frmKankyo.Show()
		' Mono brings another MDI child forward when this one closes; Windows comes back here.
		AddHandler frmKankyo.FormClosed, Sub() Activate()
		Exit Sub
	End Sub

	Private Sub cmdKihon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKihon.Click
		'------------------------------------------------------------------------
		'　処理概要　：基本設定画面の呼び出し
		'------------------------------------------------------------------------
		frmKihon.Show()
		' Same handling as the environment screen, so focus returns to this menu when basic
		' settings closes.
		AddHandler frmKihon.FormClosed, Sub() Activate()
		Exit Sub
	End Sub

	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		'------------------------------------------------------------------------
		'　処理概要　：緊急時臨時報告書入力システムメニュー画面の呼び出し
		'------------------------------------------------------------------------
		frmStart.Show()
		' The start menu is shown before this form closes, so a menu stays on screen.
		Me.Close()
	End Sub

	Private Sub frmHojo_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		'------------------------------------------------------------------------
		'　処理概要　：パラメータに初期値をセット
		'------------------------------------------------------------------------
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		' The button is enabled according to IsDir's check of gDataPath, and this runs on every
		' activation, so returning from a settings screen picks up a changed folder.
		Me.cmdKihon.Enabled = IsDir(gDataPath, FileAttribute.Directory)
		Exit Sub
	End Sub

	Private Sub frmHojo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'------------------------------------------------------------------------
		'　処理概要　：フォームを最大化する
		'　＜修正履歴＞
		'  20200917 Start -------------------->>>>>>>>>>>>>>>>>>>>
		' 　Ｒコード対応
		'------------------------------------------------------------------------
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

		' Without maximize and minimize buttons, the form stays in the maximized state set above.
		Me.MaximizeBox = False
		Me.MinimizeBox = False

		Exit Sub
		'  20200917 End ----------------------<<<<<<<<<<<<<<<<<<<<
	End Sub
End Class
