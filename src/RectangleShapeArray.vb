' Groups RectangleShape controls into a control array indexed by a Short and offers that Index to
' the designer as an extender property. Load and Unload keep the Shapes of the container holding
' element 0 in step with the array, so element 0 must exist and have a Parent before either is
' called.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks

<ProvideProperty("Index", GetType(Microsoft.VisualBasic.PowerPacks.RectangleShape))> Friend Class RectangleShapeArray
    Inherits VB6.BaseControlArray
    Implements IExtenderProvider

    Public Event Click As EventHandler

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As IContainer)
        MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' Returns False for targets that are not a RectangleShape, since the result is only set inside
    ''' the If.
    ''' </summary>
    Public Function CanExtend(ByVal Target As Object) As Boolean Implements IExtenderProvider.CanExtend
        If TypeOf Target Is RectangleShape Then
            CanExtend = MyBase.BaseCanExtend(Target)
        End If
    End Function

    Public Function GetIndex(ByVal o As RectangleShape) As Short
        GetIndex = MyBase.BaseGetIndex(o)
    End Function


    Public Sub SetIndex(ByVal o As RectangleShape, ByVal Index As Short)
        MyBase.BaseSetIndex(o, Index)
    End Sub

    Public Function ShouldSerializeIndex(ByVal o As RectangleShape) As Boolean
        ShouldSerializeIndex = MyBase.BaseShouldSerializeIndex(o)
    End Function


    Public Sub ResetIndex(ByVal o As RectangleShape)
        MyBase.BaseResetIndex(o)
    End Sub

    ' Only add members if the compiler cannot find a match in the base class.
    Public Overloads Sub Load(ByVal Index As Short)
        MyBase.Load(Index)
        ' Runs after MyBase.Load so that Me(Index) already exists, then places the new shape in
        ' element 0's container.
        CType(Me(0), PowerPacks.Shape).Parent.Shapes.Add(CType(Me(Index), Shape))
    End Sub


    Public Overloads Sub Unload(ByVal Index As Short)
        ' The shape is taken out of the container before MyBase.Unload, while Me(Index) still
        ' resolves to it.
        CType(Me(0), PowerPacks.Shape).Parent.Shapes.Remove(CType(Me(Index), Shape))
        MyBase.Unload(Index)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Short) As RectangleShape
        Get
            Item = CType(MyBase.BaseGetItem(Index), RectangleShape)
        End Get
    End Property


    Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
        Dim ctl As RectangleShape = CType(o, RectangleShape)
        ' ClickEvent is the backing delegate of Click and is Nothing when no one has subscribed;
        ' handlers added later don't reach shapes already hooked up.
        If Not IsNothing(ClickEvent) Then AddHandler ctl.Click, ClickEvent
    End Sub

    Protected Overrides Function GetControlInstanceType() As System.Type
        Return GetType(RectangleShape)
    End Function

End Class
