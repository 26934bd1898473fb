Imports System.ComponentModel.Design.Serialization
Imports System.ComponentModel
Imports System.Drawing
Imports System.Collections

''' <summary>
''' Items are serialized through StatusItemConverter. They are kept out of the toolbox and the
''' component tray, so they appear only inside their owning label's collection.
''' </summary>
<TypeConverter(GetType(StatusItemConverter)), DesignTimeVisible(False), ToolboxItem(False)> _
Public Class StatusItem
    Inherits Component

    Public Enum CurrentStatus
        None
        Pending
        Complete
        Running
        NotStarted = None
    End Enum

    ''' <summary>
    ''' This text is shown until Text is assigned.
    ''' </summary>
    Private _text As String = "Status message goes here"
    Private _status As CurrentStatus = CurrentStatus.None

    <Category("Custom Properties"), Description("The unique name of the item")> _
    Public Property Name As String = ""

    <Category("Custom Properties"), Description("The status of the item")> _
    Public Property Status() As CurrentStatus
        Get
            Return _status
        End Get
        Set(ByVal Value As CurrentStatus)
            ' Every assignment re-lays out the owning label, even when the value is unchanged.
            ' Layout is skipped while the item has no Control.
            _status = Value
            If Control IsNot Nothing Then Control.CalculateLayout()
        End Set
    End Property

    <Category("Custom Properties"), Description("The text associated with the item")> _
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
            If Control IsNot Nothing Then Control.CalculateLayout()
        End Set
    End Property

    ''' <summary>
    ''' Each new item starts with its own StatusLabel. StatusItemCollection.Add swaps that label for
    ''' the collection's label, and Remove sets Control to Nothing.
    ''' </summary>
    Friend Control As StatusLabel = Nothing
    Friend Bounds As Rectangle

    Public Sub New()
        Control = New StatusLabel()
    End Sub

End Class

''' <summary>
''' Only InstanceDescriptor conversion is handled. The descriptor points at the parameterless
''' constructor and is marked incomplete, so the designer writes property assignments after the
''' constructor call.
''' </summary>
Friend Class StatusItemConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, _
        ByVal destType As Type) As Boolean

        If destType Is GetType(InstanceDescriptor) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destType)
    End Function


    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destType As Type) As Object
        If destType Is GetType(InstanceDescriptor) Then
            Return New InstanceDescriptor(GetType(StatusItem).GetConstructor(Type.EmptyTypes), Nothing, False)
        End If

        Return MyBase.ConvertTo(context, culture, value, destType)

    End Function
End Class

Public Class StatusItemCollection
    Inherits CollectionBase

    Private Control As StatusLabel

    Friend Sub New(ByVal Control As StatusLabel)
        Me.Control = Control
    End Sub

    ''' <summary>
    ''' Returns -1 when the item is absent. CShort limits the index to 32767.
    ''' </summary>
    Public Function IndexOf(ByVal Item As StatusItem) As Short
        Return CShort(List.IndexOf(Item))
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As StatusItem
        Get
            Return CType(List(Index), StatusItem)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Name As String) As StatusItem
        Get
            ' Does a linear search through the owning label's Items. It returns the first item
            ' whose Name matches, or Nothing if none does.
            For Each Child As StatusItem In Control.Items
                If Child.Name = Name Then
                    Return Child
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Function Contains(ByVal item As StatusItem) As Boolean
        Return List.Contains(item)
    End Function

    Public Function Add(ByVal item As StatusItem) As Integer
        ' List.Add fires OnInsertComplete, which lays out and repaints before this item is
        ' attached to Control. The layout then runs a second time.
        Dim ReturnValue As Integer = List.Add(item)
        item.Control = Control
        Control.CalculateLayout()
        Return ReturnValue

    End Function

    Public Sub Remove(ByVal item As StatusItem)
        ' CollectionBase raises ArgumentException when the item is absent, so the item is detached
        ' only after it has been removed.
        List.Remove(item)
        item.Control = Nothing
        Control.CalculateLayout()
    End Sub

    ''' <summary>
    ''' Runs after every insertion, including List.Insert, so new items are laid out and repainted.
    ''' </summary>
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsert(index, value)
        Control.CalculateLayout()
        Control.Invalidate()
    End Sub
End Class
