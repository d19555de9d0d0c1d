' Dialog for picking one code from an in-memory master table, chosen by mCodes, with a search box
' that narrows the list as the user types. Each change to txtS clears List1 and refills it from
' the matching global array as "code<Tab>name" rows. Clicking a row runs the OK path, which copies
' the text before the tab into gTmpCode and closes the form. The caller must set mCodes, and Kigyo
' or Hanyo where they apply, before the form loads, because the first list fill happens during
' Load.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmMaster
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Master kind as the decimal string of a Kbn value; it selects both the caption and the table
    ''' that the list is filled from.
    ''' </summary>
    Public mCodes As String
    ''' <summary>
    ''' Enterprise code filter used only for the enterprise-office master; when blank or whitespace,
    ''' offices of every enterprise are listed.
    ''' </summary>
    Public Kigyo As String
    ''' <summary>
    ''' Category value used only in the general-code branch; rows whose Kbn_Renamed, as a string,
    ''' differs from it are never listed.
    ''' </summary>
    Public Hanyo As String
    ''' <summary>
    ''' Closes without touching gTmpCode, so the caller keeps whatever value it held before.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes even when nothing was chosen, in which case gTmpCode stays unchanged.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ChooseCode()
        Me.Close()

    End Sub

    ''' <summary>
    ''' The part of the selected row before the first tab is its code. For the enterprise-office
    ''' master this code is the enterprise code followed directly by the office code.
    ''' </summary>
    Private Sub ChooseCode()
        Dim WORK As String
        WORK = VB6.GetItemString(List1, List1.SelectedIndex)

        ' A row that is empty or only whitespace leaves gTmpCode as it was.
        If LenTrim(WORK) > 0 Then
            ' Every row this form adds holds a tab, so InStr is at least 1 and Left never gets a
            ' negative length.
            WORK = Strings.Left(WORK, InStr(WORK, vbTab) - 1)
            gTmpCode = WORK
        End If
    End Sub

    Private Sub frmMaster_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' If txtS held any text, clearing it raises TextChanged, which builds the full, unfiltered
        ' list for the current mCodes.
        txtS.Text = String.Empty

    End Sub

    Private Sub frmMaster_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
        ' mCodes holds the master kind as a string; e_tanker to e_chiiki pick a named master, and
        ' anything else means general codes.
        Select Case mCodes
            Case CStr(Kbn.e_tanker)
                Me.Text = "船舶コードを選択してください"
            Case CStr(Kbn.e_tsumi)
                Me.Text = "積出港コードを選択してください"
            Case CStr(Kbn.e_genyu)
                Me.Text = "原油油種コードを選択してください"
            Case CStr(Kbn.e_kigyojigyosho)
                Me.Text = "企業事業所コードを選択してください"
            Case CStr(Kbn.e_kyokyu)
                Me.Text = "供給者コードを選択してください"
            Case CStr(Kbn.e_kigyo)
                Me.Text = "企業コードを選択してください"
            Case CStr(Kbn.e_yosen)
                Me.Text = "用船区分コードを選択してください"
            Case CStr(Kbn.e_chiiki)
                Me.Text = "地域コードを選択してください"
            Case Else
                Me.Text = "コードを選択してください"

        End Select

        ' Runs on every activation, not only the first, so the caption and icon are set again each
        ' time the form regains focus.
        Me.Icon = frmMain.Icon

    End Sub

    ''' <summary>
    ''' A selection acts as the OK button: one click picks the code and closes the form.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged

        ' Selection changes made while the form is still hidden are ignored, so they cannot set
        ' gTmpCode or close the form before the user sees it.
        If Visible = False Then
            Exit Sub
        End If

        cmdOK_Click(cmdOK, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Each branch either lists every row or keeps only the rows whose display name starts with the
    ''' search text.
    ''' </summary>
    Private Sub txtS_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtS.TextChanged
        Dim I As Integer

        ' The list is rebuilt from scratch on every keystroke, so it never keeps rows from an
        ' earlier search.
        List1.Items.Clear()

        Select Case mCodes
            Case CStr(Kbn.e_tanker)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntTanker - 1
                        ' The match is a case-sensitive prefix test against the upper-cased input.
                        ' For example, input "ab" with name "ABC" compares Left("ABC", 2) = "AB"
                        ' with "AB" and keeps the row. A name starting with "Ab" is dropped.
                        If InStr(1, Strings.Left(mTanker(I).TankerName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mTanker(I).TankerCode & vbTab & mTanker(I).TankerName)
                        End If
                    Next I
                Else
                    For I = 0 To cntTanker - 1
                        List1.Items.Add(mTanker(I).TankerCode & vbTab & mTanker(I).TankerName)
                    Next I
                End If
            Case CStr(Kbn.e_tsumi)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntTSUMI - 1
                        If InStr(1, Strings.Left(mTSUMI(I).TsumiName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mTSUMI(I).TsumiCode & vbTab & mTSUMI(I).TsumiName)
                        End If
                    Next I
                Else
                    For I = 0 To cntTSUMI - 1
                        List1.Items.Add(mTSUMI(I).TsumiCode & vbTab & mTSUMI(I).TsumiName)
                    Next I
                End If
            Case CStr(Kbn.e_genyu)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntGENYU - 1
                        If InStr(1, Strings.Left(mGENYU(I).GenyuName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mGENYU(I).GenyuCode & vbTab & mGENYU(I).GenyuName)
                        End If
                    Next I
                Else
                    For I = 0 To cntGENYU - 1
                        List1.Items.Add(mGENYU(I).GenyuCode & vbTab & mGENYU(I).GenyuName)
                    Next I
                End If
            Case CStr(Kbn.e_kigyojigyosho)    '企業事業所
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntKIGYOJIGYOSHO - 1
                        ' With an enterprise fixed, both the search and the display use the office
                        ' name alone, because the enterprise is already known.
                        If LenTrim(Kigyo) > 0 Then
                            If InStr(1, Strings.Left(mKIGYOJIGYOSHO(I).JigyoshoName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                                If mKIGYOJIGYOSHO(I).KigyoCode = Kigyo Then
                                    List1.Items.Add(mKIGYOJIGYOSHO(I).KigyoCode & mKIGYOJIGYOSHO(I).JigyoshoCode & vbTab & mKIGYOJIGYOSHO(I).JigyoshoName)
                                End If
                            End If
                        Else
                            ' Without an enterprise filter, the prefix is tested against the
                            ' enterprise name joined directly to the office name, with no space.
                            ' Input can therefore run on from one name into the other.
                            If InStr(1, Strings.Left(mKIGYOJIGYOSHO(I).KigyoName & mKIGYOJIGYOSHO(I).JigyoshoName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                                List1.Items.Add(mKIGYOJIGYOSHO(I).KigyoCode & mKIGYOJIGYOSHO(I).JigyoshoCode & vbTab & mKIGYOJIGYOSHO(I).KigyoName & " " & mKIGYOJIGYOSHO(I).JigyoshoName)
                            End If
                        End If
                    Next I
                Else
                    For I = 0 To cntKIGYOJIGYOSHO - 1
                        If LenTrim(Kigyo) > 0 Then
                            If Kigyo = mKIGYOJIGYOSHO(I).KigyoCode Then
                                List1.Items.Add(mKIGYOJIGYOSHO(I).KigyoCode & mKIGYOJIGYOSHO(I).JigyoshoCode & vbTab & mKIGYOJIGYOSHO(I).JigyoshoName)
                            End If
                        Else
                            ' The displayed name puts a space between enterprise and office, but
                            ' the code part stays the two codes joined with no separator.
                            List1.Items.Add(mKIGYOJIGYOSHO(I).KigyoCode & mKIGYOJIGYOSHO(I).JigyoshoCode & vbTab & mKIGYOJIGYOSHO(I).KigyoName & " " & mKIGYOJIGYOSHO(I).JigyoshoName)
                        End If
                    Next I
                End If
            Case CStr(Kbn.e_kyokyu)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntKYOKYU - 1
                        If InStr(1, Strings.Left(mKYOKYU(I).KyokyuName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mKYOKYU(I).KyokyuCode & vbTab & mKYOKYU(I).KyokyuName)
                        End If
                    Next I
                Else
                    For I = 0 To cntKYOKYU - 1
                        List1.Items.Add(mKYOKYU(I).KyokyuCode & vbTab & mKYOKYU(I).KyokyuName)
                    Next I
                End If
            Case CStr(Kbn.e_kigyo)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntKIGYO - 1
                        If InStr(1, Strings.Left(mKigyo(I).KigyoName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mKigyo(I).KigyoCode & vbTab & mKigyo(I).KigyoName)
                        End If
                    Next I
                Else
                    For I = 0 To cntKIGYO - 1
                        List1.Items.Add(mKigyo(I).KigyoCode & vbTab & mKigyo(I).KigyoName)
                    Next I
                End If
            Case CStr(Kbn.e_yosen)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntYOSEN - 1
                        If InStr(1, Strings.Left(mYOSEN(I).YosenSyurui, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mYOSEN(I).YosenKbn & vbTab & mYOSEN(I).YosenSyurui)
                        End If
                    Next I
                Else
                    For I = 0 To cntYOSEN - 1
                        List1.Items.Add(mYOSEN(I).YosenKbn & vbTab & mYOSEN(I).YosenSyurui)
                    Next I
                End If
            Case CStr(Kbn.e_chiiki)
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntCHIIKI - 1
                        If InStr(1, Strings.Left(mCHIIKI(I).ChiikiName, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                            List1.Items.Add(mCHIIKI(I).ChiikiCode & vbTab & mCHIIKI(I).ChiikiName)
                        End If
                    Next I
                Else
                    For I = 0 To cntCHIIKI - 1
                        List1.Items.Add(mCHIIKI(I).ChiikiCode & vbTab & mCHIIKI(I).ChiikiName)
                    Next I
                End If
            Case Else   '汎用エリア
                If Len(txtS.Text) > 0 Then
                    For I = 0 To cntHanyo - 1
                        ' The category check is made before the name test, so rows from other
                        ' general-code categories never appear, whatever the search text.
                        If CStr(mHanyo(I).Kbn_Renamed) = Hanyo Then
                            If InStr(1, Strings.Left(mHanyo(I).Name, Len(txtS.Text)), UCase(txtS.Text)) > 0 Then
                                List1.Items.Add(mHanyo(I).code & vbTab & mHanyo(I).Name)
                            End If
                        End If
                    Next I
                Else

                    For I = 0 To cntHanyo - 1
                        If CStr(mHanyo(I).Kbn_Renamed) = Hanyo Then
                            List1.Items.Add(mHanyo(I).code & vbTab & mHanyo(I).Name)
                        End If
                    Next I
                End If
        End Select

    End Sub

End Class
