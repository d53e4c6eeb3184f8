' Keeps the rectangles that mark the areas to examine during detection. It is built on
' CollectionBase, so every typed member goes through the base List. The base class then calls the
' hooks below, which check that each value is a Rectangle and raise BlocksChanged on insert,
' remove and set.
Imports System.Drawing
''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : Collections.BlockCollection
''' -----------------------------------------------------------------------------
''' <summary>
''' Represents the blocks (scope) for detection (motion, spot, etc.)
''' </summary>
''' -----------------------------------------------------------------------------
Public Class BlockCollection
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Raised from OnInsert, OnRemove and OnSet, which run before the list is altered, so a handler
    ''' still sees the old contents. Clear raises nothing, since OnClear is not overridden.
    ''' </summary>
    Event BlocksChanged(ByVal e As EventArgs)

    ''' <summary>
    ''' Rectangle is a structure, so the getter returns a copy. Changing that copy leaves the list
    ''' as it was; assign it back here to store it and raise BlocksChanged.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As System.Drawing.Rectangle
        Get
            Return CType(List.Item(index), Rectangle)
        End Get
        Set(ByVal value As Rectangle)
            List.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the new item's position, for example 0 for the first block added to an empty
    ''' collection.
    ''' </summary>
    Public Function Add(ByVal value As Rectangle) _
           As Integer

        Return List.Add(value)

    End Function

    Public Function IndexOf(ByVal value As Rectangle) _
    As Integer
        Return List.IndexOf(value)

    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Rectangle)
        List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' Matching is by value: the first rectangle with equal X, Y, Width and Height is removed.
    ''' </summary>
    Public Sub Remove(ByVal value As Rectangle)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As Rectangle) As Boolean
        Return List.Contains(value)
    End Function

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        If Not TypeOf value Is Rectangle Then
            Throw New ArgumentException("value must be of type Rectangle.")
        End If
        RaiseEvent BlocksChanged(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        If Not TypeOf value Is Rectangle Then
            Throw New ArgumentException("value must be of type Rectangle.")
        End If
        RaiseEvent BlocksChanged(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf newValue Is Rectangle Then
            Throw New ArgumentException("value must be of type Rectangle.")
        End If
        RaiseEvent BlocksChanged(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The base class calls this before the change hooks, so a non-Rectangle is rejected before any
    ''' change or event.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not TypeOf value Is Rectangle Then
            Throw New ArgumentException("value must be of type Rectangle.")
        End If
    End Sub


End Class
