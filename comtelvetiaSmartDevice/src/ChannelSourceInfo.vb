''' <summary>
''' Holds one channel source as a list view row: the strings passed to New become columns in order,
''' and Name, Location, Params and Description map to columns 0 to 3, column 0 being the item's own
''' text. Built with fewer strings, e.g. New("a", "b"), reading Params or Description indexes past
''' SubItems and throws.
''' </summary>
Public Class ChannelSourceInfo
    Inherits System.Windows.Forms.ListViewItem

    Public Sub New(ByVal ParamArray info() As String)
        MyBase.New(info)
    End Sub

    Public Property Name() As String
        Get
            Return Me.SubItems(0).Text
        End Get
        Set(ByVal value As String)
            Me.SubItems(0).Text = value
        End Set
    End Property

    Public Property Location() As String
        Get
            Return Me.SubItems(1).Text
        End Get
        Set(ByVal value As String)
            Me.SubItems(1).Text = value
        End Set
    End Property

    Public Property Params() As String
        Get
            Return Me.SubItems(2).Text
        End Get
        Set(ByVal value As String)
            Me.SubItems(2).Text = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Me.SubItems(3).Text
        End Get
        Set(ByVal value As String)
            Me.SubItems(3).Text = value
        End Set
    End Property
End Class
