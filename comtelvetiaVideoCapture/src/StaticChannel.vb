''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : StaticChannel
''' -----------------------------------------------------------------------------
''' <summary>
''' The structure used to represent a static channel.
''' </summary>
''' <remarks>This structure could hold the necessary information to describe a
''' static channel like name, creation date, etc. Also the Source can associate
''' with implementation class of VideoCapture.ChannelSource</remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class StaticChannel

    ''' <summary>
    ''' WithEvents lets derived classes handle source events with Handles clauses. Assigning a new
    ''' source moves those handlers from the old source to the new one.
    ''' </summary>
    Protected WithEvents ProtectedSource As ChannelSource

    ''' <summary>
    '''  Gets the actually video soruce.
    ''' </summary>
    ''' <value>The VideoCapture.ChannelSource indicates the video soruce.</value>
    ''' <remarks>The VideoCapture.ChannelSource is the abstract base class and 
    ''' the actually object is supplied bye the implementation.</remarks>
    Public ReadOnly Property Source() As ChannelSource
        Get
            Return ProtectedSource
        End Get
    End Property

    Protected Sub New(ByVal src As ChannelSource)
        ' The source is not checked, so Source returns Nothing if Nothing was passed.
        ProtectedSource = src
    End Sub

End Class
