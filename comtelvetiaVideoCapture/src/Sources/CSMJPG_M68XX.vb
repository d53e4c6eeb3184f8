' Inherits all behaviour from CSMJPG_SQModule and only passes the helper through.
Namespace Sources
Class CSMJPG_M68XX
    Inherits CSMJPG_SQModule
    Sub New(ByVal helper As NetworkDeviceConfigureHelper)
        MyBase.New(helper)
    End Sub
End Class
End Namespace
