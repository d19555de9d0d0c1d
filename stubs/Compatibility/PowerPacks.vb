' Stand-in for Microsoft.VisualBasic.PowerPacks (line and shape controls, VB6 Printer), which is
' not to be had here: only the members that prjEdit calls. A ShapeContainer paints its shapes.
Imports System.Collections.Generic
Imports System.Drawing.Printing

Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Inherits System.ComponentModel.Component

        Public Event Click As EventHandler
        Public Property Name As String
        Public Property Location As Point
        Public Property Size As Size
        Public Property Visible As Boolean = True
        Public Property BorderColor As Color = SystemColors.WindowText
        Public Property Parent As ShapeContainer

        Friend Sub OnClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Friend MustOverride Sub Paint(ByVal g As Graphics)
    End Class

    Public Class RectangleShape
        Inherits Shape

        Public Property BackColor As Color = Color.Transparent
        Public Property BackStyle As BackStyle = BackStyle.Transparent
        Public Property BorderStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
        Public Property BorderWidth As Integer = 1
        Public Property FillColor As Color = Color.Black
        Public Property FillStyle As FillStyle = FillStyle.Transparent

        ''' <summary>
        ''' FillColor and FillStyle are stored but never drawn; only BackColor (when BackStyle is
        ''' Opaque) and the border are painted. In PowerPacks, a Solid FillStyle fills the rectangle
        ''' with FillColor.
        ''' </summary>
        Friend Overrides Sub Paint(ByVal g As Graphics)
            If Not Visible Then Exit Sub
            Dim r As New Rectangle(Location, Size)
            If BackStyle = BackStyle.Opaque Then
                Using b As New SolidBrush(BackColor)
                    g.FillRectangle(b, r)
                End Using
            End If
            Using p As New Pen(BorderColor, BorderWidth)
                p.DashStyle = BorderStyle
                g.DrawRectangle(p, r)
            End Using
        End Sub
    End Class

    Public Enum BackStyle
        Transparent = 0
        Opaque = 1
    End Enum

    Public Enum FillStyle
        Solid = 0
        Transparent = 1
    End Enum

    Public Class ShapeCollection
        Inherits List(Of Shape)

        Private ReadOnly m_Owner As ShapeContainer

        Friend Sub New(ByVal Owner As ShapeContainer)
            m_Owner = Owner
        End Sub

        Public Overloads Sub Add(ByVal Value As Shape)
            Value.Parent = m_Owner
            MyBase.Add(Value)
            m_Owner.Invalidate()
        End Sub

        Public Overloads Sub AddRange(ByVal Values As Shape())
            For Each s As Shape In Values
                Add(s)
            Next
        End Sub

        Public Overloads Sub Remove(ByVal Value As Shape)
            MyBase.Remove(Value)
            m_Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>Fills its parent and paints the shapes; the mouse goes through to the controls behind.</summary>
    Public Class ShapeContainer
        Inherits UserControl

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s As Shape In Shapes
                s.Paint(e.Graphics)
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For Each s As Shape In Shapes
                If s.Visible AndAlso New Rectangle(s.Location, s.Size).Contains(e.Location) Then s.OnClick()
            Next
        End Sub
    End Class

End Namespace

Namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

    ''' <summary>The VB6 Printer: pictures placed on a page in twips, sent to the default printer by EndDoc.</summary>
    Public Class Printer
        Private ReadOnly m_Document As New PrintDocument()
        Private ReadOnly m_Pictures As New List(Of Tuple(Of Image, RectangleF))

        ''' <summary>
        ''' EndDoc reads only Orientation (2 gives landscape). PaperSize, ColorMode, PrintQuality,
        ''' FillStyle and ScaleMode are only stored here, while the PowerPacks Printer applies them
        ''' to the print job and its coordinates.
        ''' </summary>
        Public Property Orientation As Short = 1
        Public Property ColorMode As Short = 2
        Public Property PrintQuality As Short = -4
        Public Property FillStyle As Short = 1
        Public Property PaperSize As Short = 9
        Public Property ScaleMode As Short = 1

        ''' <summary>Printable width in twips (1/1440 inch).</summary>
        Public ReadOnly Property ScaleWidth As Single
            Get
                Dim b = PageBounds()
                Return b.Width * 14.4F
            End Get
        End Property

        Public ReadOnly Property ScaleHeight As Single
            Get
                Dim b = PageBounds()
                Return b.Height * 14.4F
            End Get
        End Property

        Private Function PageBounds() As Rectangle
            Dim s = m_Document.DefaultPageSettings
            s.Landscape = (Orientation = 2)
            Return s.Bounds
        End Function

        ''' <summary>Converts between twips (1), pixels (3), inches (5), millimetres (6) and HiMetric (8).</summary>
        Public Function ScaleX(ByVal Width As Single, Optional ByVal FromScale As Short = 1, Optional ByVal ToScale As Short = 1) As Single
            Return Width * TwipsPer(FromScale) / TwipsPer(ToScale)
        End Function

        Public Function ScaleY(ByVal Height As Single, Optional ByVal FromScale As Short = 1, Optional ByVal ToScale As Short = 1) As Single
            Return ScaleX(Height, FromScale, ToScale)
        End Function

        Private Shared Function TwipsPer(ByVal Mode As Short) As Single
            Select Case Mode
                Case 3 : Return 15.0F
                Case 5 : Return 1440.0F
                Case 6 : Return 1440.0F / 25.4F
                Case 8 : Return 1440.0F / 2540.0F
                Case Else : Return 1.0F
            End Select
        End Function

        ''' <summary>
        ''' Positions and sizes are always taken as twips, whatever ScaleMode holds. X2, Y2, Width2
        ''' and Height2 are ignored, so the whole picture is drawn; in PowerPacks those four choose
        ''' the part of the source picture to draw.
        ''' </summary>
        Public Sub PaintPicture(ByVal Picture As Image, ByVal X1 As Single, ByVal Y1 As Single, Optional ByVal Width1 As Single = Single.NaN, Optional ByVal Height1 As Single = Single.NaN, Optional ByVal X2 As Single = 0, Optional ByVal Y2 As Single = 0, Optional ByVal Width2 As Single = Single.NaN, Optional ByVal Height2 As Single = Single.NaN)
            If Single.IsNaN(Width1) Then Width1 = Picture.Width * 15
            If Single.IsNaN(Height1) Then Height1 = Picture.Height * 15
            m_Pictures.Add(Tuple.Create(Picture, New RectangleF(X1 / 14.4F, Y1 / 14.4F, Width1 / 14.4F, Height1 / 14.4F)))
        End Sub

        Public Sub EndDoc()
            m_Document.DefaultPageSettings.Landscape = (Orientation = 2)
            AddHandler m_Document.PrintPage, Sub(sender, e)
                                                 For Each p In m_Pictures
                                                     e.Graphics.DrawImage(p.Item1, p.Item2)
                                                 Next
                                             End Sub
            m_Document.Print()
            m_Pictures.Clear()
        End Sub
    End Class

End Namespace
