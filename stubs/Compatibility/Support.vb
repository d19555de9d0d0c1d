' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library), which is
' not to be had here: only the members that prjEdit calls, doing what its callers need.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Enum ShiftConstants As Short
        ShiftMask = 1
        CtrlMask = 2
        AltMask = 4
    End Enum

    Public Module Support

        ''' <summary>VB6 Format: date tokens (YYYY, MM, DD, HH, NN, SS, GGG, E, W; M after H is minutes, literals between them or not) or a number format.</summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Expression Is Nothing OrElse IsDBNull(Expression) Then Return ""
            If Style = "" Then Return CStr(Expression)
            If Not System.Text.RegularExpressions.Regex.IsMatch(Style, "[YyMmDdHhNnSsGgEeWw]") Then
                If IsNumeric(Expression) Then Return Strings.Format(CDbl(Expression), Style)
                Return CStr(Expression)
            End If
            Dim d As Date = CDate(Expression)
            Dim jc As New JapaneseCalendar()
            Dim sb As New System.Text.StringBuilder()
            Dim lastHour As Boolean = False
            Dim i As Integer = 0
            While i < Style.Length
                Dim c As Char = Char.ToUpperInvariant(Style(i))
                Dim n As Integer = 1
                While i + n < Style.Length AndAlso Char.ToUpperInvariant(Style(i + n)) = c
                    n += 1
                End While
                Select Case c
                    Case "Y"c
                        sb.Append(If(n >= 3, d.Year.ToString("0000"), (d.Year Mod 100).ToString("00")))
                    Case "M"c
                        Dim v As Integer = If(lastHour, d.Minute, d.Month)
                        sb.Append(If(n >= 2, v.ToString("00"), v.ToString()))
                    Case "D"c
                        sb.Append(If(n >= 2, d.Day.ToString("00"), d.Day.ToString()))
                    Case "H"c
                        sb.Append(If(n >= 2, d.Hour.ToString("00"), d.Hour.ToString()))
                    Case "N"c
                        sb.Append(If(n >= 2, d.Minute.ToString("00"), d.Minute.ToString()))
                    Case "S"c
                        sb.Append(If(n >= 2, d.Second.ToString("00"), d.Second.ToString()))
                    Case "W"c
                        sb.Append(CInt(d.DayOfWeek) + 1)
                    Case "G"c
                        Dim ja As New CultureInfo("ja-JP")
                        ja.DateTimeFormat.Calendar = jc
                        sb.Append(ja.DateTimeFormat.GetEraName(jc.GetEra(d)))
                    Case "E"c
                        Dim y As Integer = jc.GetYear(d)
                        sb.Append(If(n >= 2, y.ToString("00"), y.ToString()))
                    Case Else
                        sb.Append(Style, i, n)
                End Select
                If "YMDHNSWGE".IndexOf(c) >= 0 Then lastHour = (c = "H"c)
                i += n
            End While
            Return sb.ToString()
        End Function

        Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As Integer = 0, Optional ByVal OwnerForm As Form = Nothing)
            If Modal = 1 Then
                Form.ShowDialog(OwnerForm)
            Else
                Form.Show()
            End If
        End Sub

        Public Function GetItemString(ByVal List As ListBox, ByVal Index As Integer) As String
            If Index < 0 OrElse Index >= List.Items.Count Then Return ""
            Return List.GetItemText(List.Items(Index))
        End Function

        Public Function GetItemString(ByVal List As ComboBox, ByVal Index As Integer) As String
            If Index < 0 OrElse Index >= List.Items.Count Then Return ""
            Return List.GetItemText(List.Items(Index))
        End Function

        Private Function FontChangeStyle(ByVal CurrentFont As Font, ByVal Flag As FontStyle, ByVal Value As Boolean) As Font
            Return New Font(CurrentFont, If(Value, CurrentFont.Style Or Flag, CurrentFont.Style And Not Flag))
        End Function

        Public Function FontChangeName(ByVal CurrentFont As Font, ByVal Name As String) As Font
            Return New Font(Name, CurrentFont.Size, CurrentFont.Style)
        End Function

        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Bold, Bold)
        End Function

        Public Function FontChangeItalic(ByVal CurrentFont As Font, ByVal Italic As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Italic, Italic)
        End Function

        Public Function FontChangeUnderline(ByVal CurrentFont As Font, ByVal Underline As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Underline, Underline)
        End Function

        Public Function FontChangeStrikeout(ByVal CurrentFont As Font, ByVal Strikeout As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Strikeout, Strikeout)
        End Function

        Public Function CopyArray(ByVal Source As Array) As Array
            If Source Is Nothing Then Return Nothing
            Return CType(Source.Clone(), Array)
        End Function

        ''' <summary>
        ''' Fixed at 15 twips per pixel, as at 96 dpi, and the three functions below use the same
        ''' constant. The real library uses the screen's actual resolution, so results differ at
        ''' other DPI settings.
        ''' </summary>
        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / 15
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * 15
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / 15
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * 15
        End Function

        Public Function GetHInstance() As IntPtr
            Return System.Runtime.InteropServices.Marshal.GetHINSTANCE(System.Reflection.Assembly.GetEntryAssembly().GetModules()(0))
        End Function
    End Module

    ''' <summary>A string of fixed length: shorter values are padded with spaces, longer ones cut.</summary>
    Public Class FixedLengthString
        Private ReadOnly m_Length As Integer
        Private m_Value As String

        ''' <summary>Starts as MaxChars null characters, as a VB6 String * n does.</summary>
        Public Sub New(ByVal MaxChars As Integer)
            m_Length = MaxChars
            m_Value = New String(ChrW(0), MaxChars)
        End Sub

        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(ByVal NewValue As String)
                If NewValue Is Nothing Then NewValue = ""
                m_Value = If(NewValue.Length >= m_Length, NewValue.Substring(0, m_Length), NewValue.PadRight(m_Length))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_Value
        End Function
    End Class

    ''' <summary>VB6 control array: controls indexed by a Short, set by the designer through SetIndex.</summary>
    Public MustInherit Class BaseControlArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_Controls As New SortedDictionary(Of Short, Object)

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            If Container IsNot Nothing Then Container.Add(Me)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Controls.Count
            End Get
        End Property

        Protected Function BaseCanExtend(ByVal Target As Object) As Boolean
            Return GetControlInstanceType().IsInstanceOfType(Target)
        End Function

        Protected Function BaseGetIndex(ByVal o As Object) As Short
            For Each p In m_Controls
                If p.Value Is o Then Return p.Key
            Next
            Return -1
        End Function

        Protected Sub BaseSetIndex(ByVal o As Object, ByVal Index As Short)
            Dim old As Short = BaseGetIndex(o)
            If old >= 0 Then m_Controls.Remove(old)
            m_Controls(Index) = o
            HookUpControlEvents(o)
        End Sub

        Protected Function BaseShouldSerializeIndex(ByVal o As Object) As Boolean
            Return BaseGetIndex(o) >= 0
        End Function

        Protected Sub BaseResetIndex(ByVal o As Object)
            Dim old As Short = BaseGetIndex(o)
            If old >= 0 Then m_Controls.Remove(old)
        End Sub

        Protected Function BaseGetItem(ByVal Index As Short) As Object
            Return m_Controls(Index)
        End Function

        ''' <summary>Loads a new element, a copy of element 0's type and place.</summary>
        Public Sub Load(ByVal Index As Short)
            Dim o As Object = Activator.CreateInstance(GetControlInstanceType())
            Dim first As Object = Nothing
            If m_Controls.TryGetValue(0, first) Then
                o.Location = first.Location
                o.Size = first.Size
            End If
            BaseSetIndex(o, Index)
        End Sub

        ''' <summary>
        ''' Only the index is dropped: the control stays where it is and is not disposed. Element 0
        ''' can be unloaded here too, which the real library refuses for elements made at design
        ''' time.
        ''' </summary>
        Public Sub Unload(ByVal Index As Short)
            m_Controls.Remove(Index)
        End Sub

        Protected MustOverride Sub HookUpControlEvents(ByVal o As Object)
        Protected MustOverride Function GetControlInstanceType() As Type

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A control array of one control type, extending each such control with Index.</summary>
    Public MustInherit Class ControlArrayOf(Of T As Control)
        Inherits BaseControlArray
        Implements IExtenderProvider

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Public Function CanExtend(ByVal Target As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return BaseCanExtend(Target)
        End Function

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            BaseSetIndex(o, Index)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return CType(BaseGetItem(Index), T)
            End Get
        End Property

        ''' <summary>
        ''' No events are hooked, so these arrays raise none. The real LabelArray and GroupBoxArray
        ''' raise their elements' events together with the element's Index.
        ''' </summary>
        Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
        End Sub

        Protected Overrides Function GetControlInstanceType() As Type
            Return GetType(T)
        End Function
    End Class

    <ProvideProperty("Index", GetType(Label))> Public Class LabelArray
        Inherits ControlArrayOf(Of Label)

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    <ProvideProperty("Index", GetType(GroupBox))> Public Class GroupBoxArray
        Inherits ControlArrayOf(Of GroupBox)

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    ''' <summary>VB6 FileListBox: lists the names of the files in Path that match Pattern (several split by ";").</summary>
    Public Class FileListBox
        Inherits ListBox

        Private m_Path As String = ""
        Private m_Pattern As String = "*.*"

        Public Property Path() As String
            Get
                Return m_Path
            End Get
            Set(ByVal Value As String)
                m_Path = Value
                Refill()
            End Set
        End Property

        Public Property Pattern() As String
            Get
                Return m_Pattern
            End Get
            Set(ByVal Value As String)
                m_Pattern = Value
                Refill()
            End Set
        End Property

        Public Overrides Sub Refresh()
            Refill()
            MyBase.Refresh()
        End Sub

        Private Sub Refill()
            Items.Clear()
            If m_Path = "" OrElse Not System.IO.Directory.Exists(m_Path) Then Exit Sub
            Dim names As New List(Of String)
            For Each p As String In m_Pattern.Split(";"c)
                For Each f As String In System.IO.Directory.GetFiles(m_Path, p.Trim())
                    Dim n As String = System.IO.Path.GetFileName(f)
                    If Not names.Contains(n) Then names.Add(n)
                Next
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)
            Items.AddRange(names.ToArray())
        End Sub
    End Class

End Namespace
