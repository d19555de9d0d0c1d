' Prints a DataGridView as a ruled table scaled to the paper width, or renders the same table onto
' a list of bitmaps. An optional second grid (the head grid) is drawn above the table on the first
' page only, and the printed version also draws a title and a subtitle there; the main grid's
' column headers are repeated on each page. Printing runs through the PrintDocument events:
' BeginPrint resets the shared counters, and each PrintPage call raises BeforePrintPage, draws
' rows from m_intIndx until the page is full and sets HasMorePages. EndPrint hides the preview
' after it has printed to a printer. GetPictrues repeats the layout with its own loop but resets
' and uses the same fields, so it must not run while a print job is in progress.
Option Explicit On
Imports System.Drawing.Printing
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms

Public Class clsDataGridViewPrinter

#Region "印刷時のページの開始、終了位置を取得し、変更できるようにするオブジェクトを定義"
    ''' <summary>
    ''' Page data passed to BeforePrintPage handlers. Besides the usual PrintPageEventArgs values,
    ''' it carries the 1-based page number and a vertical band. The band starts as the full margin
    ''' area, and PrintPage uses it to place the table on the page.
    ''' </summary>
    Public Class BeforePrintPageEventArgs
        Inherits PrintPageEventArgs
        Dim m_sngVirticalStartPosition As Integer
        Dim m_sngVirticalEndPosition As Integer
        Dim m_intPageNum As Integer

#Region "ページ番号"
        ''' <summary>
        ''' Set from m_intNowPage after PrintPage has incremented it, so the first page of a job
        ''' reports 1.
        ''' </summary>
        Public ReadOnly Property PageNum As Integer
            Get
                Return m_intPageNum
            End Get
        End Property
#End Region

#Region "印刷する内容の上側の開始位置"
        ''' <summary>
        ''' Top of the band the table may use, in page coordinates. The setter clamps the value into
        ''' MarginBounds.Top..MarginBounds.Bottom. With margins Top 50 and Bottom 800, setting 20
        ''' stores 50 and setting 900 stores 800. PrintPage starts drawing at this value minus
        ''' MarginBounds.Top.
        ''' </summary>
        Public Property VirticalStartPosition As Integer
            Get
                Return m_sngVirticalStartPosition
            End Get
            Set(value As Integer)
                m_sngVirticalStartPosition = value
                If m_sngVirticalStartPosition < Me.MarginBounds.Top Then
                    m_sngVirticalStartPosition = Me.MarginBounds.Top
                End If
                If m_sngVirticalStartPosition > Me.MarginBounds.Bottom Then
                    m_sngVirticalStartPosition = Me.MarginBounds.Bottom
                End If
            End Set
        End Property
#End Region

#Region "印刷する内容の下側の開始位置"
        ''' <summary>
        ''' Bottom of the usable band, clamped the same way as VirticalStartPosition. PrintPage
        ''' shortens the usable height by MarginBounds.Bottom minus this value.
        ''' </summary>
        Public Property VirticalEndPosition As Integer
            Get
                Return m_sngVirticalEndPosition
            End Get
            Set(value As Integer)
                m_sngVirticalEndPosition = value
                If m_sngVirticalEndPosition < Me.MarginBounds.Top Then
                    m_sngVirticalEndPosition = Me.MarginBounds.Top
                End If
                If m_sngVirticalEndPosition > Me.MarginBounds.Bottom Then
                    m_sngVirticalEndPosition = Me.MarginBounds.Bottom
                End If
            End Set
        End Property
#End Region

#Region "コンストラクター"
        ''' <summary>
        ''' The fields are assigned directly here instead of through the clamping setters. The
        ''' values already equal the limits the setters would clamp to, so a handler that changes
        ''' nothing leaves the layout unchanged.
        ''' </summary>
        Public Sub New(ByRef graphics As Graphics, ByRef marginBounds As Rectangle, ByRef pageBounds As Rectangle, ByRef pageSetteings As PageSettings, ByRef pagenum As Integer)
            MyBase.New(graphics, marginBounds, pageBounds, pageSetteings)
            m_sngVirticalStartPosition = marginBounds.Top
            m_sngVirticalEndPosition = marginBounds.Bottom
            m_intPageNum = pagenum
        End Sub
#End Region
    End Class
#End Region

#Region "フィールド"
    ''' <summary>
    ''' Document behind Print, Preview and PrinterSetting. Its BeginPrint, PrintPage and EndPrint
    ''' events are wired with AddHandler in the constructor, not with Handles clauses.
    ''' </summary>
    Private WithEvents m_objPrinterDoc As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Preview disposes the dialog but leaves this field holding it. EndPrint only checks that the
    ''' field is not Nothing before hiding it.
    ''' </summary>
    Private m_objPrintPreview As PrintPreviewDialog
    Private m_objGrid As DataGridView
    ''' <summary>
    ''' Grid drawn once above the main table, on the first page only. Its rows share the m_intIndx
    ''' counter with the main grid.
    ''' </summary>
    Private m_objHead As DataGridView
    Private m_title As String
    Private m_subTitle As String
    ''' <summary>
    ''' Compared with frmGenyuSyori.Name in PrintPage to decide how many trailing rows of the main
    ''' grid are left out.
    ''' </summary>
    Private m_frmName As String
    ''' <summary>
    ''' Sum of the widths of all main-grid columns, hidden ones included. It is the divisor of the
    ''' scale ratio.
    ''' </summary>
    Private m_intWidth As Integer
    ''' <summary>
    ''' Pages produced so far in the current job or GetPictrues call. It is reset in BeginPrint and
    ''' at the start of GetPictrues.
    ''' </summary>
    Private m_intNowPage As Integer
    ''' <summary>
    ''' Next row to draw, carried from one page to the next. It first walks the head grid, then is
    ''' reset to 0 and walks the main grid.
    ''' </summary>
    Private m_intIndx As Integer '明細配列インデックス
    ''' <summary>
    ''' Only the FontFamily of m_fntFont and m_fntHeader is used; m_fncGetJustFont picks the size
    ''' from each cell's height.
    ''' </summary>
    Private m_fntFont As Font
    Private m_fntHeader As Font
    Private m_fntTitle As Font
    Private m_fntSubTitle As Font
    Private m_penCell As Pen
    Private m_icoPreview As Icon
    Private m_strJointUpperCell As String
    ''' <summary>
    ''' Parsed form of JointUpperCell: 1-based column numbers kept as strings and matched against
    ''' (column index + 1).ToString.
    ''' </summary>
    Private m_lisJointUpperCell As New List(Of String)
    Private m_blDrawColor As Boolean = False
    ''' <summary>
    ''' True means the table is shrunk to fit the width but never enlarged.
    ''' </summary>
    Private m_blLimitMaxSize As Boolean = True

    '01/24 見出し出力制限フラグ追加 S
    Private headFlag As Boolean = True
    '01/23 見出し出力制限フラグ追加 E

#End Region

#Region "印刷幅に合わせて表を拡大しないかどうか"
    ''' <summary>
    ''' With a total column width of 600 and a printable width of 1000, the ratio is 1.67. True caps
    ''' it at 1, so the table keeps its screen size; False stretches it to the full width. A table
    ''' wider than the page is shrunk either way.
    ''' </summary>
    Public Property LimitMaxSize As Boolean
        Get
            Return m_blLimitMaxSize
        End Get
        Set(value As Boolean)
            m_blLimitMaxSize = value
        End Set
    End Property
#End Region

#Region "セルに色を付けるかどうか"
    ''' <summary>
    ''' When True, cell back and fore colours are taken from the grid styles. When False, nothing is
    ''' filled and all text is drawn in black.
    ''' </summary>
    Public Property DrawColor As Boolean
        Get
            Return m_blDrawColor
        End Get
        Set(value As Boolean)
            m_blDrawColor = value
        End Set
    End Property
#End Region

#Region "見出し上部を結合するかどうか"
    ''' <summary>
    ''' Comma-separated 1-based column numbers, such as "1,3", whose cells merge vertically with an
    ''' equal value in the row above. A value that does not match the pattern is ignored and the
    ''' previous setting stays. Regex.Match throws ArgumentNullException when the value is Nothing.
    ''' </summary>
    Public Property JointUpperCell As String
        Get
            Return m_strJointUpperCell
        End Get
        Set(value As String)
            ' Accepts only digits separated by single commas, with no spaces, signs or trailing
            ' comma. A number such as "01" passes here but never equals "1" in the later string
            ' comparison.
            Dim regex As System.Text.RegularExpressions.Regex = _
                New System.Text.RegularExpressions.Regex("^\d+(,\d+)*$")
            If regex.Match(value).Success = True Then
                m_strJointUpperCell = value
                m_lisJointUpperCell.Clear()
                m_lisJointUpperCell.AddRange(value.Split(","))
            End If

        End Set
    End Property
#End Region

#Region "ダイアログに表示するアイコン"
    ''' <summary>
    ''' Icon assigned to the PrintPreviewDialog that Preview creates.
    ''' </summary>
    Public Property PreviewDialogIcon As Icon
        Get
            Return m_icoPreview
        End Get
        Set(value As Icon)
            m_icoPreview = value
        End Set
    End Property
#End Region

#Region "データグリッドの、見出しのフォントetc"
    ''' <summary>
    ''' Used for the texts of the main grid's column headers; only its family matters.
    ''' </summary>
    Public Property HeaderFont As Font
        Get
            Return Me.m_fntHeader
        End Get
        Set(value As Font)
            Me.m_fntHeader = value
        End Set
    End Property
#End Region

#Region "データグリッドの、明細行のフォントetc"
    ''' <summary>
    ''' Used for the cell texts of both the head grid and the main grid; only its family matters.
    ''' </summary>
    Public Property Font As Font
        Get
            Return Me.m_fntFont
        End Get
        Set(value As Font)
            Me.m_fntFont = value
        End Set
    End Property
#End Region

#Region "印刷時に使う、データグリッドの線の色"
    ''' <summary>
    ''' Pen for all borders. When it is Nothing, each page or GetPictrues call creates a black pen
    ''' of width 1.
    ''' </summary>
    Public Property PenCell As Pen
        Get
            Return Me.m_penCell
        End Get
        Set(value As Pen)
            Me.m_penCell = value
        End Set
    End Property
#End Region

#Region "各ページを印刷する前のイベント"
    ''' <summary>
    ''' Raised by PrintPage before each page is drawn; GetPictrues does not raise it. A handler can
    ''' narrow the vertical band through e.VirticalStartPosition and e.VirticalEndPosition. The
    ''' arguments are ByRef, so a handler could also replace e.
    ''' </summary>
    Public Event BeforePrintPage(ByRef sender As Object, ByRef e As BeforePrintPageEventArgs)
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Stores the two grids and the texts, requests landscape pages, creates the fonts and attaches
    ''' the document event handlers. No argument is checked for Nothing; the grids are read only
    ''' when drawing.
    ''' </summary>
    Public Sub New(ByVal HeadView As DataGridView, ByVal GridView As DataGridView, ByVal title As String, ByVal subTitle As String, ByVal frmName As String)
        ' PrintDocument margins are in hundredths of an inch, so 50 is half an inch.
        With Me.m_objPrinterDoc.PrinterSettings.DefaultPageSettings.Margins
            .Left = 50
            .Top = 50
            .Right = 50
            .Bottom = 50
        End With
        Me.m_objPrinterDoc.DefaultPageSettings = Me.m_objPrinterDoc.PrinterSettings.DefaultPageSettings
        Me.m_objPrinterDoc.DefaultPageSettings.Landscape = True
        m_objGrid = GridView
        m_objHead = HeadView
        m_title = title
        m_subTitle = subTitle   ' 2019/09/17
        m_frmName = frmName
        ' Size 1 has no effect on output: m_fncGetJustFont keeps only the family and sizes the
        ' text to each cell. The title and subtitle fonts below are drawn at their stated sizes.
        m_fntFont = New Font("ＭＳ Ｐ明朝", 1)
        m_fntHeader = New Font("ＭＳ Ｐゴシック", 1)
        m_fntTitle = New Font("ＭＳ Ｐゴシック", 14)
        m_fntSubTitle = New Font("ＭＳ Ｐゴシック", 10)
        ' The handlers are attached once per instance. The events then fire for each Print call
        ' and for each time the preview renders the document.
        AddHandler m_objPrinterDoc.BeginPrint, AddressOf m_objPrinterDoc_BeginPrint
        AddHandler m_objPrinterDoc.EndPrint, AddressOf m_objPrinterDoc_EndPrint
        AddHandler m_objPrinterDoc.PrintPage, AddressOf m_objPrinterDoc_PrintPage
    End Sub
#End Region

#Region "印刷設定ダイアログを開いて印刷設定を変更する。"
    ''' <summary>
    ''' Shows the print dialog and keeps the chosen printer settings for later Print or Preview
    ''' calls, without printing. Unlike Print, it does not catch errors.
    ''' </summary>
    Public Sub PrinterSetting()
        m_subPrint(False)
    End Sub
#End Region

#Region "ページ設定ダイアログを開いて印刷設定を変更する。"
    Public Sub PageSetting()
        ' Edits a clone, so Cancel leaves the document's page settings untouched; only OK replaces
        ' them.
        Dim ps As PageSettings = Me.m_objPrinterDoc.DefaultPageSettings.Clone
        Dim ped As New PageSetupDialog
        ped.PageSettings = ps
        ped.EnableMetric = True
        If ped.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.m_objPrinterDoc.DefaultPageSettings = ped.PageSettings
        End If
    End Sub
#End Region

#Region "設定した印刷設定に従って、設定したデータグリッドビューを印刷する。既定のプリンタが設定されている場合は、ダイアログなしで印刷される。"
    ''' <summary>
    ''' Shows the print dialog and prints after OK. Any exception from the dialog, the PrintDocument
    ''' or the page drawing is shown in a message box instead of propagating.
    ''' </summary>
    Public Sub Print(Optional ByVal DocumentName As String = "ﾃﾞｰﾀ表")
        Try
            Me.m_subPrint(True, DocumentName)
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub
#End Region

#Region "印刷する代わりのプレビュー。"
    ''' <summary>
    ''' Shows the document in a modal PrintPreviewDialog. Rendering the preview runs BeginPrint and
    ''' PrintPage for every page, and printing from the preview runs them again.
    ''' </summary>
    Public Sub Preview(Optional ByVal DocumentName As String = "ﾃﾞｰﾀ表")
        Me.m_objPrinterDoc.DocumentName = DocumentName
        Try
            m_objPrintPreview = New PrintPreviewDialog
            With m_objPrintPreview
                .Icon = m_icoPreview
                .Document = Me.m_objPrinterDoc
                .StartPosition = FormStartPosition.CenterScreen
                ' Height is 80% of the primary screen's working area and width is that height
                ' divided by √2, a portrait 1:√2 shape. A 1000-pixel working area gives 800 by
                ' about 566.
                .Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height * 0.8
                .Width = .Height / 1.41421356
            End With
            m_objPrintPreview.ShowDialog()
            ' Disposed after the dialog closes, while the field keeps the reference.
            m_objPrintPreview.Dispose()
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub
#End Region

#Region "グリッドの印刷結果と同じ結果をビットマップリストで取得する。"
    ''' <summary>
    ''' Renders the table onto PicWidth by PicHeight bitmaps, one per page, and returns them in
    ''' order. It returns Nothing when the main grid has no rows. There are no margins, no title or
    ''' subtitle and no BeforePrintPage event, and the head grid sits at the left edge. It resets
    ''' and uses the same counter fields as printing.
    ''' </summary>
    Public Function GetPictrues(ByVal PicWidth As Integer, ByVal PicHeight As Integer, Optional ByVal Resolution As Integer = 300) As List(Of Bitmap)
        m_intWidth = 0 '印字幅のトータル
        m_intNowPage = 0 '印刷中のページ数
        m_intIndx = 0 '明細配列インデックス

        Dim column As DataGridViewColumn
        ' Hidden columns are counted too, so the scale follows the full grid width even though
        ' hidden columns are skipped when drawing.
        For Each column In m_objGrid.Columns
            m_intWidth += column.Width '1行当たりの印字幅取得
        Next

        Dim result As New List(Of Bitmap)
        Dim hasMorePages As Boolean '次ページフラグ
        ' The check comes after the width sum. Callers get Nothing, not an empty list, when the
        ' main grid has no rows.
        If m_objGrid.Rows.Count = 0 Then Return Nothing 'データグリッドの内容がないなら、印刷処理を行わない。
        Dim cell As RectangleF '個々のセルの大きさ
        Dim pencell As Pen
        If m_penCell Is Nothing Then pencell = New Pen(Color.Black, 1.0!) Else pencell = m_penCell
        ' True only for the first bitmap, which gets the head grid; later bitmaps start with the
        ' column headers.
        Dim headerflg As Boolean = True
        Dim bmpPage As Bitmap
        Dim currentGraphics As Graphics

        ' One iteration per bitmap. The row loops set hasMorePages, which decides whether another
        ' bitmap follows.
        Do 'ページがつづく限り続ける
            Dim X As Single = 0 '印刷設定用の変数を初期化
            Dim Y As Single = 0

            Dim i As Integer = 0

            Dim firstflg As Boolean = True
            '=======================================================================================
            bmpPage = New Bitmap(PicWidth, PicHeight)
            ' Cell fonts are sized in pixels, so the resolution changes the image's DPI metadata
            ' rather than the size of the drawn text.
            bmpPage.SetResolution(Resolution, Resolution)

            currentGraphics = Graphics.FromImage(bmpPage)
            currentGraphics.Clear(Color.White)
            '=======================================================================================
            m_intNowPage += 1 '印刷されるページ数を増やす。
            With currentGraphics
                .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            End With


            ' Scale from grid pixels to image pixels. A PicWidth of 2000 over a total width of
            ' 1000 gives 2, which becomes 1 when LimitMaxSize is True; 800 over 1000 gives 0.8
            ' either way. Sizes below are truncated with Int after scaling.
            Dim ratio As Double = PicWidth / m_intWidth
            If m_blLimitMaxSize Then If ratio > 1 Then ratio = 1

            ' The full image height is usable; the fit tests compare Y plus row heights against
            ' it.
            Dim sngY As Single = PicHeight

            ' 1ページ目のヘッダー設定
            If headerflg Then
                ' Draws head-grid rows starting at m_intIndx. The Else branch runs once every head
                ' row has been drawn.
                Do
                    If m_intIndx < m_objHead.Rows.Count Then
                        '高さの設定をする
                        Dim currentrowheight As Single = Int(m_objHead.Rows(m_intIndx).Height * ratio)
                        Dim nextPageFlag As Boolean

                        ' nextPageFlag is True when the row after this one would not fit below it.
                        ' In that case this row's bottom border must be drawn even in a merged
                        ' column. The last head row never sets the flag.
                        If m_intIndx < m_objHead.Rows.Count - 1 AndAlso Y + currentrowheight + Int(m_objHead.Rows(m_intIndx + 1).Height * ratio) > sngY Then
                            nextPageFlag = True
                        Else
                            nextPageFlag = False
                        End If

                        ' A head row that does not fit ends the head block and requests another
                        ' bitmap.
                        If Y + currentrowheight > sngY Then
                            hasMorePages = True
                            Exit Do
                        End If
                        '次の行の高さを取得
                        X = 0

                        ' Head columns are drawn whether or not they are visible, unlike the
                        ' main-grid columns below.
                        For i = 0 To m_objHead.Columns.Count - 1
                            cell.Location = New PointF(X, Y)
                            cell.Size = New SizeF(Int(m_objHead.Columns(i).Width * ratio), Int(m_objHead.Rows(m_intIndx).Height * ratio))
                            ' The text box is inset from the top-left corner by 1% of the cell
                            ' size, e.g. 2 by 0.3 pixels for a 200 by 30 cell, so text does not
                            ' sit on the border. It keeps the full cell size.
                            Dim rect As New RectangleF(cell.Left + cell.Width * 0.01, cell.Top + (cell.Height * 0.01), cell.Width, cell.Height)
                            With currentGraphics
                                .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                                .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                                ' The back colour falls back from the cell's own style to the row
                                ' default style and then to the grid default style.
                                If m_blDrawColor Then
                                    Dim cellback As Color = m_objHead.Rows(m_intIndx).Cells(i).Style.BackColor
                                    If cellback = Color.Empty Then
                                        cellback = m_objHead.Rows(m_intIndx).DefaultCellStyle.BackColor
                                        If cellback = Color.Empty Then
                                            cellback = m_objHead.DefaultCellStyle.BackColor
                                        End If
                                    End If
                                    .FillRectangle(New SolidBrush(cellback), CInt(cell.Left), CInt(cell.Top), CInt(cell.Width), CInt(cell.Height))
                                End If

                                Dim blJointUpperCell As Boolean
                                ' Top-border test for merging. The parenthesised part is True only
                                ' for a listed column that is not the first row drawn on this
                                ' bitmap, where both this value and the previous one are
                                ' non-Nothing. Only then is the OrElse right side evaluated,
                                ' comparing the two values as text. Equal text suppresses the top
                                ' line and the text, so values "A","A","B" print as one "A" cell
                                ' spanning two rows, then "B". The short-circuit keeps row index
                                ' -1 and Nothing.ToString from being reached.
                                If Not (m_lisJointUpperCell.Contains((i + 1).ToString) AndAlso firstflg = False AndAlso _
                                    m_intIndx <> 0 AndAlso _
                                    Not IsNothing(m_objHead.Rows(m_intIndx - 1).Cells(i).Value) AndAlso _
                                    Not IsNothing(m_objHead.Rows(m_intIndx).Cells(i).Value)) OrElse _
                                    m_objHead.Rows(m_intIndx - 1).Cells(i).Value.ToString <> m_objHead.Rows(m_intIndx).Cells(i).Value.ToString Then
                                    .DrawLine(pencell, cell.Left, cell.Top, cell.Left + cell.Width, cell.Top)
                                    blJointUpperCell = True
                                Else
                                    blJointUpperCell = False
                                End If
                                ' Side borders are drawn unconditionally, so merged cells keep
                                ' their left and right edges. They run 0.5 past the cell's bottom
                                ' edge.
                                .DrawLine(pencell, cell.Left, cell.Top, cell.Left, cell.Top + cell.Height + 0.5F)
                                .DrawLine(pencell, cell.Left + cell.Width, cell.Top, cell.Left + cell.Width, cell.Top + cell.Height + 0.5F)
                                ' Bottom-border test, mirroring the top test against the next row.
                                ' The line is left out only in a listed column whose next row has
                                ' equal non-Nothing text and will be drawn on this same bitmap.
                                ' Before a break the bottom line is kept. The next bitmap then
                                ' repeats the value, because its first row gets a top line.
                                If Not (m_lisJointUpperCell.Contains((i + 1).ToString) AndAlso nextPageFlag = False AndAlso _
                                    m_intIndx <> m_objHead.Rows.Count - 1 AndAlso _
                                    Not IsNothing(m_objHead.Rows(m_intIndx).Cells(i).Value) AndAlso _
                                    Not IsNothing(m_objHead.Rows(m_intIndx + 1).Cells(i).Value)) OrElse _
                                    m_objHead.Rows(m_intIndx).Cells(i).Value.ToString <> m_objHead.Rows(m_intIndx + 1).Cells(i).Value.ToString Then
                                    .DrawLine(pencell, cell.Left, cell.Top + cell.Height, cell.Left + cell.Width, cell.Top + cell.Height)
                                End If

                                If Not IsNothing(m_objHead.Rows(m_intIndx).Cells(i).Value) Then
                                    Dim strvalue As String = m_objHead.Rows(m_intIndx).Cells(i).Value.ToString
                                    ' The size comes from each cell's own size, so texts in
                                    ' different cells can end up at different sizes.
                                    Dim endfont As Font = Me.m_fncGetJustFont(currentGraphics, m_fntFont, strvalue, New SizeF(cell.Width, cell.Height))
                                    Dim sformat As New StringFormat
                                    Dim align As DataGridViewContentAlignment = m_objHead.Rows(m_intIndx).Cells(i).Style.Alignment
                                    ' Alignment falls back from the cell style to the column
                                    ' default style. If both are NotSet, no case matches and the
                                    ' StringFormat keeps its default Near alignment.
                                    If align = DataGridViewContentAlignment.NotSet Then
                                        align = m_objHead.Columns(i).DefaultCellStyle.Alignment
                                    End If
                                    Select Case align
                                        Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                                            sformat.Alignment = StringAlignment.Near
                                        Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                                            sformat.Alignment = StringAlignment.Center
                                        Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                                            sformat.Alignment = StringAlignment.Far
                                    End Select
                                    ' Vertical placement is always centred. The Top/Middle/Bottom
                                    ' part of the grid alignment only selects the horizontal
                                    ' setting.
                                    sformat.LineAlignment = StringAlignment.Center

                                    ' Text is drawn only in cells whose top line was drawn, which
                                    ' leaves the lower cells of a merged run blank.
                                    If blJointUpperCell Then
                                        If m_blDrawColor Then
                                            ' The fore colour uses the same cell, row and grid
                                            ' fallback as the back colour.
                                            Dim forecolor As Color = m_objHead.Rows(m_intIndx).Cells(i).Style.ForeColor
                                            If forecolor = Color.Empty Then
                                                forecolor = m_objHead.Rows(m_intIndx).DefaultCellStyle.ForeColor
                                                If forecolor = Color.Empty Then
                                                    forecolor = m_objHead.DefaultCellStyle.ForeColor
                                                End If
                                            End If
                                            .DrawString(strvalue, endfont, New SolidBrush(forecolor), rect, sformat)
                                        Else
                                            .DrawString(strvalue, endfont, Brushes.Black, rect, sformat)
                                        End If
                                    End If
                                End If

                            End With
                            X += cell.Width
                        Next

                        ' All cells of a row share its height, so the height of the last cell
                        ' drawn advances Y.
                        Y += cell.Height
                        m_intIndx += 1
                        firstflg = False
                    Else
                        ' All head rows are done. The index is reset for the main grid and a gap
                        ' of twice the last head row's height is left, e.g. 40 below a 20-high
                        ' row. With no head rows, cell is still empty and no gap is left.
                        m_intIndx = 0
                        X = 0
                        Y += cell.Height * 2
                        Exit Do
                    End If
                Loop
                ' Cleared so that later bitmaps skip the head block. firstflg is set again so that
                ' the first main row gets its top border.
                headerflg = False
                firstflg = True
            End If


            '''================================================================================
            ''' 2ページ目以降の処理　※見出し内容は必ず設定する処理
            '''================================================================================

            'まず見出しを作成する。
            'ヘッダーの設定を行う
            For j As Integer = 0 To m_objGrid.Columns.Count - 1
                If Not m_objGrid.Columns(j).Visible Then
                    Continue For
                End If
                cell.Location = New PointF(X, Y)
                ' The header row uses the grid's ColumnHeadersHeight and is drawn at the top of
                ' every bitmap, before any data row.
                cell.Size = New SizeF(Int(m_objGrid.Columns(j).Width * ratio), Int(m_objGrid.ColumnHeadersHeight * ratio))
                Dim rect As New RectangleF(cell.Left + cell.Width * 0.01, cell.Top + (cell.Height * 0.01), cell.Width, cell.Height)
                Dim strvalue As String = m_objGrid.Columns(j).HeaderText
                Dim endfont As Font = Me.m_fncGetJustFont(currentGraphics, m_fntHeader, strvalue, New SizeF(cell.Width, cell.Height))
                Dim sformat As New StringFormat
                ' Header alignment falls back to ColumnHeadersDefaultCellStyle, and header colours
                ' below do the same.
                Dim align As DataGridViewContentAlignment = m_objGrid.Columns(j).HeaderCell.Style.Alignment
                If align = DataGridViewContentAlignment.NotSet Then
                    align = m_objGrid.ColumnHeadersDefaultCellStyle.Alignment
                End If
                sformat.LineAlignment = StringAlignment.Center
                Select Case align
                    Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                        sformat.Alignment = StringAlignment.Near
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                        sformat.Alignment = StringAlignment.Center
                    Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                        sformat.Alignment = StringAlignment.Far
                End Select
                With currentGraphics
                    ' In colour mode the header text is drawn into the full cell rather than the
                    ' inset rect. In both modes a full rectangle borders the header cell.
                    If m_blDrawColor Then
                        Dim backcolor As Color = m_objGrid.Columns(j).HeaderCell.Style.BackColor
                        Dim forecolor As Color = m_objGrid.Columns(j).HeaderCell.Style.ForeColor
                        If backcolor = Color.Empty Then backcolor = m_objGrid.ColumnHeadersDefaultCellStyle.BackColor
                        If forecolor = Color.Empty Then forecolor = m_objGrid.ColumnHeadersDefaultCellStyle.ForeColor
                        .FillRectangle(New SolidBrush(backcolor), cell.Left, cell.Top, cell.Width, cell.Height)
                        .DrawString(strvalue, endfont, New SolidBrush(forecolor), cell, sformat)
                    Else
                        .DrawString(strvalue, endfont, Brushes.Black, rect, sformat)
                    End If
                    .DrawRectangle(pencell, cell.Left, cell.Top, cell.Width, rect.Height)
                End With
                X += cell.Width
            Next

            Y += cell.Height '印字位置を次の行に下げる

            Do
                ' Rows are drawn while m_intIndx is below Count - 1, so the grid's last row is not
                ' part of the output.
                If m_intIndx < m_objGrid.Rows.Count - 1 Then
                    '高さの設定をする
                    Dim currentrowhight As Single = Int(m_objGrid.Rows(m_intIndx).Height * ratio)
                    Dim nextPageFlag As Boolean
                    ' The enclosing test guarantees that row m_intIndx + 1 exists, so the
                    ' look-ahead can read its height.
                    If m_intIndx < m_objGrid.Rows.Count - 1 AndAlso Y + currentrowhight + Int(m_objGrid.Rows(m_intIndx + 1).Height * ratio) > sngY Then
                        nextPageFlag = True
                    Else
                        nextPageFlag = False
                    End If

                    ' The row that does not fit starts the next image. m_intIndx stays on it. The
                    ' first row of a later image is drawn even so, as no image has more room.
                    If Y + currentrowhight > sngY AndAlso Not (firstflg AndAlso m_intNowPage > 1) Then
                        hasMorePages = True
                        Exit Do
                    End If
                    '次の行の高さを取得
                    X = 0
                    ' X restarts at the left edge for each row.
                    For j = 0 To m_objGrid.Columns.Count - 1
                        If Not m_objGrid.Columns(j).Visible Then
                            Continue For
                        End If
                        cell.Location = New PointF(X, Y)
                        cell.Size = New SizeF(Int(m_objGrid.Columns(j).Width * ratio), Int(m_objGrid.Rows(m_intIndx).Height * ratio))
                        Dim rect As New RectangleF(cell.Left + cell.Width * 0.01, cell.Top + (cell.Height * 0.01), cell.Width, cell.Height)
                        With currentGraphics
                            .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                            If m_blDrawColor Then
                                Dim cellback As Color = m_objGrid.Rows(m_intIndx).Cells(j).Style.BackColor
                                If cellback = Color.Empty Then
                                    cellback = m_objGrid.Rows(m_intIndx).DefaultCellStyle.BackColor
                                    If cellback = Color.Empty Then
                                        cellback = m_objGrid.DefaultCellStyle.BackColor
                                    End If
                                End If
                                .FillRectangle(New SolidBrush(cellback), CInt(cell.Left), CInt(cell.Top), CInt(cell.Width), CInt(cell.Height))
                            End If

                            Dim blJointUpperCell As Boolean
                            ' Same merge test as for the head grid, applied to main-grid rows. Not
                            ' firstflg and m_intIndx <> 0 keep the previous-row lookup within the
                            ' grid and on the same bitmap.
                            If Not (m_lisJointUpperCell.Contains((j + 1).ToString) AndAlso Not firstflg AndAlso _
                                m_intIndx <> 0 AndAlso _
                                Not IsNothing(m_objGrid.Rows(m_intIndx - 1).Cells(j).Value) AndAlso _
                                Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(j).Value)) OrElse _
                                m_objGrid.Rows(m_intIndx - 1).Cells(j).Value.ToString <> m_objGrid.Rows(m_intIndx).Cells(j).Value.ToString Then
                                .DrawLine(pencell, cell.Left, cell.Top, cell.Left + cell.Width, cell.Top)
                                blJointUpperCell = True
                            Else
                                blJointUpperCell = False
                            End If
                            .DrawLine(pencell, cell.Left, cell.Top, cell.Left, cell.Top + cell.Height + 0.5F)
                            .DrawLine(pencell, cell.Left + cell.Width, cell.Top, cell.Left + cell.Width, cell.Top + cell.Height + 0.5F)
                            ' Same bottom-border test. The next-row lookup is reached only when
                            ' m_intIndx is not the last index.
                            If Not (m_lisJointUpperCell.Contains((j + 1).ToString) AndAlso Not nextPageFlag AndAlso _
                                m_intIndx <> m_objGrid.Rows.Count - 1 AndAlso _
                                Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(j).Value) AndAlso _
                                Not IsNothing(m_objGrid.Rows(m_intIndx + 1).Cells(j).Value)) OrElse _
                                m_objGrid.Rows(m_intIndx).Cells(j).Value.ToString <> m_objGrid.Rows(m_intIndx + 1).Cells(j).Value.ToString Then
                                .DrawLine(pencell, cell.Left, cell.Top + cell.Height, cell.Left + cell.Width, cell.Top + cell.Height)
                            End If

                            ' Cells whose value is Nothing get borders and background but no text.
                            If Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(j).Value) Then
                                Dim strvalue As String = m_objGrid.Rows(m_intIndx).Cells(j).Value.ToString
                                Dim endfont As Font = Me.m_fncGetJustFont(currentGraphics, m_fntFont, strvalue, New SizeF(cell.Width, cell.Height))
                                Dim sformat As New StringFormat
                                Dim align As DataGridViewContentAlignment = m_objGrid.Rows(m_intIndx).Cells(j).Style.Alignment
                                If align = DataGridViewContentAlignment.NotSet Then
                                    align = m_objGrid.Columns(j).DefaultCellStyle.Alignment
                                End If
                                sformat.LineAlignment = StringAlignment.Center
                                Select Case align
                                    Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                                        sformat.Alignment = StringAlignment.Near
                                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                                        sformat.Alignment = StringAlignment.Center
                                    Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                                        sformat.Alignment = StringAlignment.Far
                                End Select

                                If blJointUpperCell Then
                                    If m_blDrawColor Then
                                        Dim forecolor As Color = m_objGrid.Rows(m_intIndx).Cells(j).Style.ForeColor
                                        If forecolor = Color.Empty Then
                                            forecolor = m_objGrid.Rows(m_intIndx).DefaultCellStyle.ForeColor
                                            If forecolor = Color.Empty Then
                                                forecolor = m_objGrid.DefaultCellStyle.ForeColor
                                            End If
                                        End If
                                        .DrawString(strvalue, endfont, New SolidBrush(forecolor), rect, sformat)
                                    Else
                                        .DrawString(strvalue, endfont, Brushes.Black, rect, sformat)
                                    End If
                                End If
                            End If

                        End With
                        X += cell.Width
                    Next

                    ' The index advances only after the whole row is drawn, so a row is never
                    ' split across bitmaps.
                    Y += cell.Height
                    m_intIndx += 1
                Else
                    ' All rows have been drawn, so this bitmap is the last.
                    hasMorePages = False
                    Exit Do
                End If
                ' From here on, rows on this bitmap are not the first, so the overflow test may
                ' end the page.
                firstflg = False
            Loop

            ' The bitmap is added whether or not it is full. While the grid has rows, the list
            ' holds at least one bitmap.
            result.Add(bmpPage)
        Loop While hasMorePages
        Return result
    End Function
#End Region

#Region "印刷した場合のイベントで、変数の初期化や、文頭に表示する文字列に出力する内容をセットする。"
    ''' <summary>
    ''' Runs at the start of each print or preview render, before any PrintPage, and resets the
    ''' shared counters. headFlag is not reset here; the last page of the previous job restores it.
    ''' </summary>
    Private Sub m_objPrinterDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.m_intWidth = 0 '印字幅のトータル
        Me.m_intNowPage = 0 '印刷中のページ数
        Me.m_intIndx = 0 '明細配列インデックス
        Dim column As DataGridViewColumn
        ' Example: columns 100, 200 and 300 wide, with the 300 one hidden, sum to 600. A 1000-wide
        ' margin then gives ratio 1 with LimitMaxSize. Without it the ratio is 1.67, and the 300
        ' of visible width is drawn 500 wide.
        For Each column In m_objGrid.Columns
            Me.m_intWidth += column.Width '1行当たりの印字幅取得
        Next

    End Sub
#End Region

#Region "印刷したあとのイベント"
    ''' <summary>
    ''' Printing from the preview window's print button ends with PrintToPrinter, and the preview is
    ''' then hidden. On-screen preview renders leave it open.
    ''' </summary>
    Private Sub m_objPrinterDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        If e.PrintAction = PrintAction.PrintToPrinter AndAlso Me.m_objPrintPreview IsNot Nothing Then
            Me.m_objPrintPreview.Hide()
        End If
    End Sub
#End Region

#Region "ページ作成"
    ''' <summary>
    ''' Draws one printed page and tells the PrintDocument through e.HasMorePages whether another
    ''' call is needed. m_intIndx, m_intNowPage and headFlag carry state between calls. BeginPrint
    ''' must have set m_intWidth and reset the counters first.
    ''' </summary>
    Private Sub m_objPrinterDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        '01/24 見出し出力制限フラグ追加 S
        Dim X As Single '印刷設定用の変数を初期化
        Dim Y As Single
        '01/23 見出し出力制限フラグ追加 E

        Dim i As Integer = 0
        Dim cell As RectangleF '個々のセルの大きさ
        Dim firstflg As Boolean = True
        Dim pencell As Pen
        If m_penCell Is Nothing Then pencell = New Pen(Color.Black, 1.0!) Else pencell = m_penCell
        ' With no rows the page is left blank and BeforePrintPage is not raised. As HasMorePages
        ' stays False, the job ends after this page.
        If m_objGrid.Rows.Count = 0 Then Return 'データグリッドの内容がないなら、印刷処理を行わない。
        ' Numbered before the event, so PageNum is 1 on the first page.
        m_intNowPage += 1 '印刷されるページ数を増やす。

        Dim x4graphics As Graphics = e.Graphics
        Dim x4MarginBounds As Rectangle = e.MarginBounds
        Dim x4PageBounds As Rectangle = e.PageBounds
        Dim x4PageSettings As PageSettings = e.PageSettings
        Dim pageargs As New BeforePrintPageEventArgs(x4graphics, x4MarginBounds, _
                                                     x4PageBounds, x4PageSettings, m_intNowPage)
        ' Handlers may move VirticalStartPosition and VirticalEndPosition; the clamped values are
        ' read back below.
        RaiseEvent BeforePrintPage(Me, pageargs) '印刷が行われる前のイベントを起こす。

        e.Graphics.PixelOffsetMode = PixelOffsetMode.Half
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' From here on, coordinates are relative to the top-left margin corner, so the band values
        ' must be shifted by MarginBounds.Top.
        e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)

        ' Unlike in GetPictrues, cell sizes below are not truncated with Int, though the fit tests
        ' still truncate row heights.
        Dim ratio As Double = e.MarginBounds.Width / m_intWidth '印刷できる幅と出力する項目全体の幅に対する比率を出す
        If m_blLimitMaxSize Then If ratio > 1 Then ratio = 1 '印刷できる幅が、出力する項目全体の幅より広い場合、作成する表を引き延ばさない設定の場合、拡大を行わない

        Dim sngY As Single = e.MarginBounds.Height '現在のページの縦幅を設定

        ' Worked example: margins 50..800 give a height of 750. A handler setting start 100 and
        ' end 700 yields Y = 50 and sngY = 750 - 100 = 650, so the content stays between page y
        ' 100 and 700.
        If pageargs.VirticalStartPosition > e.MarginBounds.Top Then
            Y = pageargs.VirticalStartPosition - e.MarginBounds.Top
        End If
        If pageargs.VirticalEndPosition < e.MarginBounds.Bottom Then
            sngY -= e.MarginBounds.Bottom - pageargs.VirticalEndPosition
        End If

        '''================================================================================
        ''' 1ページ目のみにタイトル、ヘッダー設定を行う
        '''================================================================================
        If headFlag Then
            ' Title and subtitle sit at fixed positions near the top-left of the margin area,
            ' whatever the band start. The head grid is drawn from X = 600, to their right.
            Dim headerSF = e.Graphics
            Dim TitleRect As New RectangleF(30, 4, 550, 30)
            Dim sformatHead As New StringFormat
            headerSF.DrawString(m_title, m_fntTitle, Brushes.Black, TitleRect, sformatHead)

            ' The subtitle is drawn only when it is non-empty; in VB string comparison Nothing
            ' also equals "".
            If m_subTitle <> "" Then '2019/09/17
                Dim nextTitleRect As New RectangleF(60, 30, 480, 30)
                headerSF.DrawString(m_subTitle, m_fntSubTitle, Brushes.Black, nextTitleRect, sformatHead)
            End If
            headerSF = Nothing

            Do
                If m_intIndx < m_objHead.Rows.Count Then
                    '高さの設定をする
                    Dim currentrowheight As Single = Int(m_objHead.Rows(m_intIndx).Height * ratio)
                    Dim nextPageFlag As Boolean

                    If m_intIndx < m_objHead.Rows.Count - 1 AndAlso Y + currentrowheight + Int(m_objHead.Rows(m_intIndx + 1).Height * ratio) > sngY Then
                        nextPageFlag = True
                    Else
                        nextPageFlag = False
                    End If

                    If Y + currentrowheight > sngY Then
                        e.HasMorePages = True
                        Exit Do
                    End If
                    '次の行の高さを取得
                    X = 600
                    ' X was reset to 600 for each head row, so the head grid sits right of the
                    ' title block. Hidden head columns are skipped here, unlike in GetPictrues.
                    For i = 0 To m_objHead.Columns.Count - 1
                        If Not m_objHead.Columns(i).Visible Then
                            Continue For
                        End If
                        cell = New RectangleF(X, Y, m_objHead.Columns(i).Width * ratio, m_objHead.Rows(m_intIndx).Height * ratio)
                        Dim rect As New RectangleF(cell.Left + cell.Width * 0.01, cell.Top + (cell.Height * 0.01), cell.Width, cell.Height)
                        With e.Graphics
                            .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                            If m_blDrawColor Then
                                Dim cellback As Color = m_objHead.Rows(m_intIndx).Cells(i).Style.BackColor
                                If cellback = Color.Empty Then
                                    cellback = m_objHead.Rows(m_intIndx).DefaultCellStyle.BackColor
                                    If cellback = Color.Empty Then
                                        cellback = m_objHead.DefaultCellStyle.BackColor
                                    End If
                                End If
                                .FillRectangle(New SolidBrush(cellback), CInt(cell.Left), CInt(cell.Top), CInt(cell.Width), CInt(cell.Height))
                            End If

                            Dim blJointUpperCell As Boolean
                            ' The merge rules for head rows match those in GetPictrues: a listed
                            ' column with text equal to the row above gets no top line and no
                            ' text, except in the first row of a page.
                            If Not (m_lisJointUpperCell.Contains((i + 1).ToString) AndAlso firstflg = False AndAlso _
                                m_intIndx <> 0 AndAlso _
                                Not IsNothing(m_objHead.Rows(m_intIndx - 1).Cells(i).Value) AndAlso _
                                Not IsNothing(m_objHead.Rows(m_intIndx).Cells(i).Value)) OrElse _
                                m_objHead.Rows(m_intIndx - 1).Cells(i).Value.ToString <> m_objHead.Rows(m_intIndx).Cells(i).Value.ToString Then
                                .DrawLine(pencell, cell.Left, cell.Top, cell.Left + cell.Width, cell.Top)
                                blJointUpperCell = True
                            Else
                                blJointUpperCell = False
                            End If
                            .DrawLine(pencell, cell.Left, cell.Top, cell.Left, cell.Top + cell.Height + 0.5F)
                            .DrawLine(pencell, cell.Left + cell.Width, cell.Top, cell.Left + cell.Width, cell.Top + cell.Height + 0.5F)
                            If Not (m_lisJointUpperCell.Contains((i + 1).ToString) AndAlso nextPageFlag = False AndAlso _
                                m_intIndx <> m_objHead.Rows.Count - 1 AndAlso _
                                Not IsNothing(m_objHead.Rows(m_intIndx).Cells(i).Value) AndAlso _
                                Not IsNothing(m_objHead.Rows(m_intIndx + 1).Cells(i).Value)) OrElse _
                                m_objHead.Rows(m_intIndx).Cells(i).Value.ToString <> m_objHead.Rows(m_intIndx + 1).Cells(i).Value.ToString Then
                                .DrawLine(pencell, cell.Left, cell.Top + cell.Height, cell.Left + cell.Width, cell.Top + cell.Height)
                            End If

                            If Not IsNothing(m_objHead.Rows(m_intIndx).Cells(i).Value) Then
                                Dim strvalue As String = m_objHead.Rows(m_intIndx).Cells(i).Value.ToString
                                Dim endfont As Font = Me.m_fncGetJustFont(e.Graphics, m_fntFont, strvalue, New SizeF(cell.Width, cell.Height))
                                Dim sformat As New StringFormat
                                Dim align As DataGridViewContentAlignment = m_objHead.Rows(m_intIndx).Cells(i).Style.Alignment
                                If align = DataGridViewContentAlignment.NotSet Then
                                    align = m_objHead.Columns(i).DefaultCellStyle.Alignment
                                End If
                                sformat.LineAlignment = StringAlignment.Center
                                Select Case align
                                    Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                                        sformat.Alignment = StringAlignment.Near
                                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                                        sformat.Alignment = StringAlignment.Center
                                    Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                                        sformat.Alignment = StringAlignment.Far
                                End Select
                                If blJointUpperCell Then
                                    If m_blDrawColor Then
                                        Dim forecolor As Color = m_objHead.Rows(m_intIndx).Cells(i).Style.ForeColor
                                        If forecolor = Color.Empty Then
                                            forecolor = m_objHead.Rows(m_intIndx).DefaultCellStyle.ForeColor
                                            If forecolor = Color.Empty Then
                                                forecolor = m_objHead.DefaultCellStyle.ForeColor
                                            End If
                                        End If
                                        .DrawString(strvalue, endfont, New SolidBrush(forecolor), rect, sformat)
                                    Else
                                        .DrawString(strvalue, endfont, Brushes.Black, rect, sformat)
                                    End If
                                End If
                            End If

                        End With
                        X += cell.Width
                    Next
                    Y += cell.Height
                    m_intIndx += 1
                    firstflg = False
                Else
                    ' After the last head row, the index restarts for the main grid and a gap of
                    ' twice the last head row's height follows. X returns to the margin's left
                    ' edge.
                    m_intIndx = 0
                    X = 0
                    Y += cell.Height * 2
                    Exit Do
                End If
            Loop
            ' Cleared so that later pages skip the title and head grid. It becomes True again only
            ' when the last main row has been printed.
            headFlag = False
            firstflg = True
        End If

        '''================================================================================
        ''' 2ページ目以降の処理　※見出し内容は必ず設定する処理
        '''================================================================================
        'まず見出しを作成する。
        'ヘッダーの設定を行う
        For j As Integer = 0 To m_objGrid.Columns.Count - 1
            If Not m_objGrid.Columns(j).Visible Then
                Continue For
            End If
            ' Column headers are drawn on every page at the current Y: below the head grid on the
            ' first page and at the band top on later pages.
            cell = New RectangleF(X, Y, m_objGrid.Columns(j).Width * ratio, m_objGrid.ColumnHeadersHeight * ratio)
            Dim rect As New RectangleF(cell.Left + cell.Width * 0.01, cell.Top + (cell.Height * 0.01), cell.Width, cell.Height)
            Dim strvalue As String = m_objGrid.Columns(j).HeaderText
            Dim endfont As Font = Me.m_fncGetJustFont(e.Graphics, m_fntHeader, strvalue, New SizeF(cell.Width, cell.Height))
            Dim sformat As New StringFormat
            Dim align As DataGridViewContentAlignment = m_objGrid.Columns(j).HeaderCell.Style.Alignment
            If align = DataGridViewContentAlignment.NotSet Then
                align = m_objGrid.ColumnHeadersDefaultCellStyle.Alignment
            End If
            sformat.LineAlignment = StringAlignment.Center
            Select Case align
                Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                    sformat.Alignment = StringAlignment.Near
                Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                    sformat.Alignment = StringAlignment.Center
                Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                    sformat.Alignment = StringAlignment.Far
            End Select
            With e.Graphics
                If m_blDrawColor Then
                    Dim backcolor As Color = m_objGrid.Columns(j).HeaderCell.Style.BackColor
                    Dim forecolor As Color = m_objGrid.Columns(j).HeaderCell.Style.ForeColor
                    If backcolor = Color.Empty Then backcolor = m_objGrid.ColumnHeadersDefaultCellStyle.BackColor
                    If forecolor = Color.Empty Then forecolor = m_objGrid.ColumnHeadersDefaultCellStyle.ForeColor
                    .FillRectangle(New SolidBrush(backcolor), cell.Left, cell.Top, cell.Width, cell.Height)
                    .DrawString(strvalue, endfont, New SolidBrush(forecolor), cell, sformat)
                Else
                    .DrawString(strvalue, endfont, Brushes.Black, rect, sformat)
                End If
                .DrawRectangle(pencell, cell.Left, cell.Top, cell.Width, rect.Height)
            End With
            X += cell.Width
        Next
        Y += cell.Height '印字位置を次の行に下げる


        Do
            ' When m_frmName equals frmGenyuSyori.Name, rows print while the index is below Count
            ' - 4, so the last four rows are left out; otherwise only the last row is. With 10
            ' rows, that prints indices 0..5 or 0..8.
            If m_intIndx < If(m_frmName = frmGenyuSyori.Name, m_objGrid.Rows.Count - 4, m_objGrid.Rows.Count - 1) Then
                '高さの設定をする
                Dim currentrowheight As Single = Int(m_objGrid.Rows(m_intIndx).Height * ratio)
                Dim nextPageFlag As Boolean
                ' Look-ahead for the bottom border: True when the next row would not fit under
                ' this one. It is evaluated only while m_intIndx < Count - 2.
                If m_intIndx < m_objGrid.Rows.Count - 2 AndAlso Y + currentrowheight + Int(m_objGrid.Rows(m_intIndx + 1).Height * ratio) > sngY Then
                    nextPageFlag = True
                Else
                    nextPageFlag = False
                End If

                ' A row that does not fit is left for the next page. m_intIndx is not
                ' advanced, so the next PrintPage call starts with this same row. The first row
                ' of a later page is printed even so, as no page has more room.
                If Y + currentrowheight > sngY AndAlso Not (firstflg AndAlso m_intNowPage > 1) Then
                    e.HasMorePages = True
                    Exit Do
                End If
                '次の行の高さを取得
                X = 0
                For j = 0 To m_objGrid.Columns.Count - 1
                    If Not m_objGrid.Columns(j).Visible Then
                        Continue For
                    End If
                    cell = New RectangleF(X, Y, m_objGrid.Columns(j).Width * ratio, m_objGrid.Rows(m_intIndx).Height * ratio)
                    Dim rect As New RectangleF(cell.Left + cell.Width * 0.01, cell.Top + (cell.Height * 0.01), cell.Width, cell.Height)
                    With e.Graphics
                        .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                        .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                        If m_blDrawColor Then
                            Dim cellback As Color = m_objGrid.Rows(m_intIndx).Cells(j).Style.BackColor
                            If cellback = Color.Empty Then
                                cellback = m_objGrid.Rows(m_intIndx).DefaultCellStyle.BackColor
                                If cellback = Color.Empty Then
                                    cellback = m_objGrid.DefaultCellStyle.BackColor
                                End If
                            End If
                            .FillRectangle(New SolidBrush(cellback), CInt(cell.Left), CInt(cell.Top), CInt(cell.Width), CInt(cell.Height))
                        End If

                        Dim blJointUpperCell As Boolean
                        ' Same top-border merge test as for the head grid. Not firstflg makes the
                        ' first row of each page show its value and top line again.
                        If Not (m_lisJointUpperCell.Contains((j + 1).ToString) AndAlso Not firstflg AndAlso _
                            m_intIndx <> 0 AndAlso _
                            Not IsNothing(m_objGrid.Rows(m_intIndx - 1).Cells(j).Value) AndAlso _
                            Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(j).Value)) OrElse _
                            m_objGrid.Rows(m_intIndx - 1).Cells(j).Value.ToString <> m_objGrid.Rows(m_intIndx).Cells(j).Value.ToString Then
                            .DrawLine(pencell, cell.Left, cell.Top, cell.Left + cell.Width, cell.Top)
                            blJointUpperCell = True
                        Else
                            blJointUpperCell = False
                        End If
                        .DrawLine(pencell, cell.Left, cell.Top, cell.Left, cell.Top + cell.Height + 0.5F)
                        .DrawLine(pencell, cell.Left + cell.Width, cell.Top, cell.Left + cell.Width, cell.Top + cell.Height + 0.5F)
                        ' The bottom line is left out only when the next row of a listed column
                        ' has equal text and fits on this page.
                        If Not (m_lisJointUpperCell.Contains((j + 1).ToString) AndAlso Not nextPageFlag AndAlso _
                            m_intIndx <> m_objGrid.Rows.Count - 1 AndAlso _
                            Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(j).Value) AndAlso _
                            Not IsNothing(m_objGrid.Rows(m_intIndx + 1).Cells(j).Value)) OrElse _
                            m_objGrid.Rows(m_intIndx).Cells(j).Value.ToString <> m_objGrid.Rows(m_intIndx + 1).Cells(j).Value.ToString Then
                            .DrawLine(pencell, cell.Left, cell.Top + cell.Height, cell.Left + cell.Width, cell.Top + cell.Height)
                        End If

                        If Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(j).Value) Then
                            Dim strvalue As String = m_objGrid.Rows(m_intIndx).Cells(j).Value.ToString
                            Dim endfont As Font = Me.m_fncGetJustFont(e.Graphics, m_fntFont, strvalue, New SizeF(cell.Width, cell.Height))
                            Dim sformat As New StringFormat
                            Dim align As DataGridViewContentAlignment = m_objGrid.Rows(m_intIndx).Cells(j).Style.Alignment
                            If align = DataGridViewContentAlignment.NotSet Then
                                align = m_objGrid.Columns(j).DefaultCellStyle.Alignment
                            End If
                            sformat.LineAlignment = StringAlignment.Center
                            Select Case align
                                Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                                    sformat.Alignment = StringAlignment.Near
                                Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                                    sformat.Alignment = StringAlignment.Center
                                Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                                    sformat.Alignment = StringAlignment.Far
                            End Select

                            If blJointUpperCell Then
                                If m_blDrawColor Then
                                    Dim forecolor As Color = m_objGrid.Rows(m_intIndx).Cells(j).Style.ForeColor
                                    If forecolor = Color.Empty Then
                                        forecolor = m_objGrid.Rows(m_intIndx).DefaultCellStyle.ForeColor
                                        If forecolor = Color.Empty Then
                                            forecolor = m_objGrid.DefaultCellStyle.ForeColor
                                        End If
                                    End If
                                    .DrawString(strvalue, endfont, New SolidBrush(forecolor), rect, sformat)
                                Else
                                    .DrawString(strvalue, endfont, Brushes.Black, rect, sformat)
                                End If
                            End If
                        End If

                    End With
                    X += cell.Width
                Next

                ' The index moves only after a complete row, so a page break never splits a row.
                Y += cell.Height
                m_intIndx += 1

            Else
                ' The last printable row is done. The job ends and headFlag is restored, so the
                ' next job again starts with the title and head grid.
                e.HasMorePages = False
                headFlag = True
                Exit Do
            End If
            firstflg = False
        Loop

    End Sub
#End Region

#Region "印刷を行う"

    ''' <summary>
    ''' Shared by PrinterSetting and Print. It shows a PrintDialog on a clone of the settings, so
    ''' Cancel changes nothing, and stores the chosen settings on OK. When IsPrint is True it also
    ''' names and prints the document, which runs BeginPrint, PrintPage and EndPrint.
    ''' </summary>
    Private Sub m_subPrint(ByVal IsPrint As Boolean, Optional ByVal DocumentName As String = "ﾃﾞｰﾀ表")
        Dim ps As PrinterSettings = Me.m_objPrinterDoc.PrinterSettings.Clone
        Dim pd As New PrintDialog
        pd.PrinterSettings = ps '0622目づけ　印刷－部数変更設定が元にもどってしまうバグ修正 2013.06.17
        If pd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.m_objPrinterDoc.PrinterSettings = pd.PrinterSettings
            If IsPrint Then
                Me.m_objPrinterDoc.DocumentName = DocumentName
                Me.m_objPrinterDoc.Print()
            Else
            End If
        End If
    End Sub
#End Region

#Region "印刷する内容に対し、印刷幅に対してそのままの大きさだと長すぎる場合に、それを収めるための大きさのフォントを返す。"
    ''' <summary>
    ''' Returns a font of basefont's family, sized in pixels so that txt fits in sz. It starts at
    ''' 80% of the cell height. If the measured text is not narrower than the cell, it scales the
    ''' size so the text takes 98% of the width. Example: a 100 by 25 cell starts at 20 px, and text
    ''' measured 150 wide becomes 20 × 98 / 150 ≈ 13.07 px. Only the width decides the second step.
    ''' </summary>
    Private Function m_fncGetJustFont(ByVal g As Graphics, ByVal basefont As Font, ByVal txt As String, ByVal sz As SizeF) As Font
        Dim sngSize As Single
        sngSize = sz.Height * 0.8
        ' A cell height of 0 gives size 0, which the Font constructor rejects with an
        ' ArgumentException.
        Dim fnt1 As New Font(basefont.FontFamily, sngSize, GraphicsUnit.Pixel)
        Dim result As SizeF = g.MeasureString(txt, fnt1)
        ' Empty text measures 0 wide, so it keeps the first size whenever the cell has any width.
        If result.Width < sz.Width Then Return fnt1
        sngSize = sngSize * (sz.Width * 0.98) / result.Width
        Dim fnt2 As New Font(basefont.FontFamily, sngSize, GraphicsUnit.Pixel)
        Return fnt2
    End Function
#End Region

End Class
