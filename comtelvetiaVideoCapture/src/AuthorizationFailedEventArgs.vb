Imports System.ComponentModel
''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : Events.AuthorizationFailedEventArgs
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides information for authorization needed operation.
''' </summary>
''' <remarks>
''' This class should provide account and password information for authorization
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class AuthorizationFailedEventArgs
    Inherits CancelEventArgs

    ''' <summary>
    ''' Both fields start as String.Empty, so a handler that sets nothing leaves empty strings
    ''' rather than Nothing.
    ''' </summary>
    Private myAcc As String
    Private myPwd As String

    ''' <summary>
    ''' Creates an instance of AuthorizationFailedEventArgs.
    ''' </summary>
    ''' <remarks>The default value of account and password are 
    ''' String.Empty.</remarks>
    Public Sub New()
        MyBase.New()
        myAcc = String.Empty
        myPwd = String.Empty
    End Sub

    ''' <summary>
    ''' Creates an instance of AuthorizationFailedEventArgs.
    ''' </summary>
    ''' <param name="Cancel">Indicates whether the authorize operation should 
    ''' stop.</param>
    ''' <remarks>If true then authorize operation will abandoned. Or it will 
    ''' reauthorized using the information that you provides after raise the 
    ''' AuthorizationFailed event.</remarks>
    Public Sub New(ByVal Cancel As Boolean)
        ' Cancel True means authorization is abandoned. False means it is retried with the Account
        ' and Password left here once the AuthorizationFailed event returns.
        MyBase.New(Cancel)
        myAcc = String.Empty
        myPwd = String.Empty
    End Sub

    ''' <summary>
    ''' Gets or sets the account that you would login for authorization.
    ''' </summary>
    ''' <value>The account that you would login for authorization.</value>
    Public Property Account() As String
        Get
            Return myAcc
        End Get
        Set(ByVal value As String)
            ' The value is stored as given. Nothing is accepted and replaces the empty default.
            myAcc = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the password match the account that you would login for 
    ''' authorization.
    ''' </summary>
    ''' <value>The password match the account that you would login for 
    ''' authorization.</value>
    Public Property Password() As String
        Get
            Return myPwd
        End Get
        Set(ByVal value As String)
            myPwd = value
        End Set
    End Property
End Class
