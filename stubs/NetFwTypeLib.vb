' Stand-in for the Windows Firewall COM type library (NetFwTypeLib), which no registry serves and
' this machine cannot load: only the types and members that mFileDownloader.AddToFirewall calls,
' so that the launcher builds. Nothing implements them here; AddToFirewall's own Try swallows the
' failure to create the firewall objects.
Namespace NetFwTypeLib

    Public Enum NET_FW_SCOPE_
        NET_FW_SCOPE_ALL
    End Enum

    Public Interface INetFwAuthorizedApplication
        Property Name As String
        Property ProcessImageFileName As String
        Property Enabled As Boolean
        Property Scope As NET_FW_SCOPE_
    End Interface

    Public Interface INetFwAuthorizedApplications
        Sub Add(ByVal app As INetFwAuthorizedApplication)
    End Interface

    Public Interface INetFwProfile
        ReadOnly Property AuthorizedApplications As INetFwAuthorizedApplications
    End Interface

    Public Interface INetFwPolicy
        ReadOnly Property CurrentProfile As INetFwProfile
    End Interface

    Public Interface INetFwMgr
        ReadOnly Property LocalPolicy As INetFwPolicy
    End Interface

End Namespace
