''' <summary>
''' Exposes the text of the lbMsg label and the tbAcc and tbPwd boxes as Message, UserName and
''' Password, so a caller can set the prompt, prefill credentials and read back what was entered,
''' with every access going straight to the control's Text.
''' </summary>
Public Class AuthorizationDialog

    Public Property Message() As String
        Get
            Return Me.lbMsg.Text
        End Get
        Set(ByVal value As String)
            Me.lbMsg.Text = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return Me.tbAcc.Text
        End Get
        Set(ByVal value As String)
            Me.tbAcc.Text = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return Me.tbPwd.Text
        End Get
        Set(ByVal value As String)
            Me.tbPwd.Text = value
        End Set
    End Property
End Class
