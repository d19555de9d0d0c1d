' Sizes and restores form layout for a forms application. It stretches tab controls and grids to
' the form, saves and reloads window bounds and state in Init.ini under the temp path, and reads
' grid column widths back from the same file. Bounds and widths are stored in twips and turned
' into pixels when applied. Helpers turn blank values into defaults, count blank grid rows and
' rebuild a short value from a CSV line. mIni is shared state: Path, Section and Key must be set
' before Value is read or written.
Imports System.IO

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32

Partial Module modMain

    Public Sub ResizeControl(ByRef frm As System.Windows.Forms.Form)
        Dim exp As Object
        Dim ex As Object
        Dim i1 As Integer
        Dim i2 As Integer
        Dim obn As String

        ' Errors are skipped silently. If a form has no TabControl, exp stays Nothing, and each
        ' grid statement that reads it fails and is passed over.
        On Error Resume Next
        ' The first pass sizes each TabControl to the form: width is form width minus twice its
        ' left minus 100 twips, height is form height minus its top minus 500. The last one found
        ' becomes exp.
        For Each ex In frm.Controls
            Select Case TypeName(ex)
                Case "TabControl"
                    ex.Move(ex.Left, ex.Top, PixelsToTwipsX(frm.Width) - (ex.Left * 2) - 100, PixelsToTwipsY(frm.Height) - ex.Top - 500)
                    i1 = ex.Width
                    i2 = ex.Height
                    exp = ex
            End Select
        Next

        ' The second pass sizes grids against exp, so it must run after the first pass.
        For Each ex In frm.Controls
            Select Case TypeName(ex)
                Case "DataGridView"
                    If ex.Name = "GRDHEAD" Then
                        ' GRDHEAD keeps its size and is pinned 160 twips in from the form's right
                        ' edge.
                        ex.Move(PixelsToTwipsX(frm.Width) - ex.Width - 160, ex.Top, ex.Width, ex.Height)
                    Else
                        ' Other grids are 180 twips narrower than the tab control.
                        ex.Width = exp.Width - 180
                        If frm.Name = "frm5101" Then
                            ' On frm5101 the grid's Tag holds 0 or the name of a companion
                            ' control. An empty Tag leaves the height unchanged.
                            If Len(ex.Tag) > 0 Then
                                If ex.Tag = 0 Then
                                    ex.Height = exp.Height - exp.TabHeight - 180
                                Else
                                    ' This leaves room for the companion control. Example: tab
                                    ' height 6000, TabHeight 400, companion 1000 gives
                                    ' 6000-1000-400-180-100 = 4320 twips. The companion is then
                                    ' placed at that grid height plus 200 twips.
                                    ex.Height = exp.Height - PixelsToTwipsY(frm.Controls.Item(ex.Tag).Height) - exp.TabHeight - 180 - 100
                                    frm.Controls.Item(ex.Tag).Top = TwipsToPixelsY(ex.Height + 200)
                                End If
                            End If
                        Else
                            Select Case frm.Name
                                Case "frmZaikoJisseki", "frmJisseki", "frmGenyuZaiko", "frmGenyuSyori"
                                    obn = "Picture2"
                                    ex.Height = exp.Height - PixelsToTwipsY(frm.Controls.Item(obn).Height) - exp.TabHeight - 180 - 100
                                    ' Picture2 sits 400 twips below the tab control's bottom less
                                    ' its tab strip height, and is centred horizontally: (form
                                    ' width - picture width) / 2 in twips.
                                    frm.Controls.Item(obn).Top = TwipsToPixelsY(exp.Height + exp.Top - exp.TabHeight + 400)
                                    frm.Controls.Item(obn).Left = TwipsToPixelsX((PixelsToTwipsX(frm.Width) - PixelsToTwipsX(frm.Controls.Item(obn).Width)) / 2)
                                Case Else
                                    ex.Height = exp.Height - exp.TabHeight - 180
                            End Select
                        End If
                    End If
            End Select
        Next
    End Sub

    '//****************************************
    '// Gridのコピー
    '//****************************************
    Public Sub CopyGridbk(ByRef SrcGrid As DataGridView, ByRef DestGrid As DataGridView)
        ' Copies cells by the destination's row and column counts, so the source must have at
        ' least that many of each. Column widths are then copied and default grid styling is
        ' applied.
        Dim r As Integer
        Dim c As Integer
        With DestGrid
            For c = 0 To .Columns.Count - 1
                For r = 0 To .Rows.Count - 1
                    DestGrid(c, r).Value = SrcGrid(c, r).Value
                Next
                .Columns(c).Width = SrcGrid.Columns(c).Width
            Next
            DefaultGrid(DestGrid, False)
            .TabStop = False
        End With
    End Sub

    '//***************************************
    '//  フォーム座標のセット @@@@@修正不要@@@@@
    '//***************************************
    Public Sub SetFrmMove(ByRef p As Form)
        ' A minimized form saves nothing. A maximized form saves only its state, so the last
        ' normal bounds stay in the file.
        mIni.Path = GetTempPath() & "\Init.ini"
        mIni.Section = p.Name
        With p
            If .WindowState <> FormWindowState.Minimized Then
                mIni.Key = "WindowState"
                mIni.Value = CType(.WindowState, String)

                If .WindowState <> FormWindowState.Maximized Then
                    mIni.Key = "FormLeft"
                    mIni.Value = PixelsToTwipsX(.Left)

                    mIni.Key = "FormTop"
                    mIni.Value = PixelsToTwipsY(.Top)

                    mIni.Key = "FormWidth"
                    mIni.Value = PixelsToTwipsX(.Width)

                    mIni.Key = "FormHeight"
                    mIni.Value = PixelsToTwipsY(.Height)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns an empty or Nothing value into "0" so that CInt and numeric comparison get a number.
    ''' </summary>
    Private Function Null2(ByRef Value As Object) As Object
        If Len(Value) > 0 Then
            Return Value
        Else
            Return "0"
        End If
    End Function

    '//****************************************
    '// 長さ０の文字列をNULLに変換 @@@@@修正不要@@@@@
    '//****************************************
    Public Function N2Z2(ByRef strTarget As Object, Optional ByRef strRet As Object = Nothing, Optional ByRef blnZero As Boolean = False) As String
        ' Without blnZero only empty counts as missing. With blnZero, "0" counts too. Example:
        ' N2Z2("0", 5, True) returns "5"; N2Z2("0", 5) returns "0".
        If blnZero = False Then
            If Len(strTarget) > 0 Then
                Return strTarget
            End If
        Else
            If Len(strTarget) <= 0 Or strTarget = "0" Then
                Return strRet
            Else
                Return strTarget
            End If
        End If
        Return strRet
    End Function

    Public Sub GetFrmMove(ByRef p As Form)

        Dim l As Integer
        Dim t As Integer
        Dim w As Integer
        Dim h As Integer


        mIni.Path = GetTempPath() & "\Init.ini"
        mIni.Section = p.Name

        With p
            mIni.Key = "FormLeft"
            ' Left and top fall back to 0 when missing, negative, or at or past the primary
            ' screen's width or height.
            l = CInt(Null2((mIni.Value)))
            If l < 0 Then
                l = 0
            End If
            If l >= PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then l = 0

            mIni.Key = "FormTop"
            t = CInt(Null2((mIni.Value)))
            If t < 0 Then
                t = 0
            End If
            If t >= PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then t = 0

            mIni.Key = "FormWidth"
            ' Width and height fall back to the form's current size when missing.
            w = CInt(N2Z2((mIni.Value), PixelsToTwipsX(.Width)))

            mIni.Key = "FormHeight"
            h = CInt(N2Z2((mIni.Value), PixelsToTwipsY(.Height)))

            If p Is prjEdit.frmMain Then
                ' Bounds are applied only to prjEdit.frmMain and only when all four values are
                ' nonzero, so a saved left or top of 0 leaves the form where it is.
                If t <> 0 And l <> 0 And w <> 0 And h <> 0 Then
                    .SetBounds(CInt(TwipsToPixelsX(l)), CInt(TwipsToPixelsY(t)), CInt(TwipsToPixelsX(w)), CInt(TwipsToPixelsY(h)))
                End If
            End If
            If p.Name = "frmMain" Then
                mIni.Key = "WindowState"
                ' A missing state defaults to 2, which is FormWindowState.Maximized.
                .WindowState = CInt(N2Z2((mIni.Value), 2))
            End If
        End With

        Dim a As Object
        For Each a In p.Controls
            Select Case TypeName(a)
                Case "DataGridView"
                    ' Column widths live in the section "<form>_<grid>" under keys Col0, Col1 and
                    ' so on. Missing or zero entries keep the designed width. This leaves
                    ' mIni.Section changed after the call.
                    mIni.Section = p.Name & "_" & a.Name
                    For c As Integer = 0 To a.Columns.Count - 1
                        mIni.Key = "Col" & c
                        If Null2((mIni.Value)) > 0 Then
                            a.Columns(c).Width = CInt(TwipsToPixelsX(Null2((mIni.Value))))
                        End If
                    Next
            End Select
        Next

    End Sub

    '//***************************************
    '//  行番号のセット
    '//***************************************
    Public Function SetRow(ByRef GRD As DataGridView, ByRef Row As Integer) As Integer
        ' Returns Row plus the number of blank rows passed before Row non-blank rows are counted.
        ' Example: Row 2 with rows filled, blank, filled gives 2 + 1 = 3. For grids whose name
        ' ends in 1 or 2 every row counts as filled, so Row comes back unchanged.
        Dim r As Integer
        Dim c As Integer
        Dim s As String
        Dim cnt As Integer
        Dim rf As Integer
        With GRD
            For r = 0 To .Rows.Count - 1
                If r >= .Rows.Count Then Exit For
                If rf >= Row Then Exit For
                For c = 0 To .Columns.Count - 1
                    ' A row is blank when all its cell values joined together are empty.
                    s &= GRD(c, r).Value
                Next
                If Right(GRD.Name, 1) = "1" Or Right(GRD.Name, 1) = "2" Then
                    rf += 1
                Else
                    If Len(s) <= 0 Then
                        cnt += 1
                    Else
                        rf += 1
                    End If
                End If
                s = Nothing
            Next
        End With
        Return Row + cnt
    End Function

    '//********************************
    'función ordering and seting new format value sub (WEB)
    '//********************************
    Private Function NewFormatData(ByRef dat() As String, ByRef s As String) As String
        On Error GoTo Last
        Dim Linea As String
        Dim sAux As String
        Dim h As Integer
        Dim cadAux() As String

        ' s is the default result. Any early exit or error returns it unchanged.
        NewFormatData = s
        'Add new format
        Select Case Left(dat(7), 1)
            Case "3"
                ' Codes starting with "3" expect 8 characters and others 6. A value already that
                ' long is returned as it is.
                If Len(Trim(s)) = 8 Then
                    Exit Function
                End If
            Case Else
                If Len(Trim(s)) = 6 Then
                    Exit Function
                End If
        End Select

        'Open file.csv
        h = FreeFile()
        ' Only the first line of tmp<first two characters of dat(7)>.csv is read. If the file is
        ' missing, the handler returns s.
        FileOpen(h, GetTempPath() & "\tmp" & Left(dat(7), 2) & ".csv", OpenMode.Input)
        Linea = LineInput(h)
        FileClose(h)
        ' Zeroing h keeps the error handler from closing the file a second time.
        h = 0

        'Separate String
        cadAux = Split(Linea, ",")

        'Order Date
        ''''''''''''''''''''''''''''''''''''''''''''''
        Select Case Left(dat(7), 2)
            Case "51"
                sAux = cadAux(4)
            Case "52"
                sAux = cadAux(2)
            Case "21"
                sAux = cadAux(1) & cadAux(2)
            Case Else
                ' A line with too few fields raises an index error, and s is returned.
                sAux = cadAux(1) & cadAux(2) & cadAux(3)

        End Select
        ''''''''''''''''''''''''''''''''''''''''''''''
        If Left(dat(7), 1) = "3" Then
            ' The rebuilt value replaces s only if it has the expected length.
            If Len(Trim(sAux)) <> 8 Then
                Exit Function
            End If
        Else
            If Len(Trim(sAux)) <> 6 Then
                Exit Function
            End If
        End If
        NewFormatData = sAux
        Exit Function
Last:
        If h <> 0 Then FileClose(h)
        Exit Function
    End Function

    Private Function CutSpace(ByRef pLine As String) As String
        ' Removes every space character. Other whitespace is kept.
        Return Replace(pLine, " ", Nothing)
    End Function

End Module
