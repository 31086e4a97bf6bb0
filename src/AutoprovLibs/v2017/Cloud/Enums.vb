Namespace AutoprovLibs.v2017.Cloud.Enums

    ''' <summary>What a client asks the provisioning service for. The number goes into a request
    ''' link as requ.</summary>
    Public Enum RequestType
        GetParams = 1
        Register = 2
        Activate = 3
        ChangeMachine = 4
    End Enum

End Namespace
