' Stand-in for the maker's framework part Link.Common.Data (connection kinds): each name maps to one
' of the exe config's connection strings masterconn, weakconn or userconn.
Namespace Link.Common.Data

    Public Enum ConnectionTypes
        ' weakconn: the master database through the restricted login.
        weakconn = 1
        ' masterconn: the master (application) database. The adapter passes the literal 2.
        masterconn = 2
        Master = 2
        MasterDB = 2
        MasterDbConnection = 2
        Defter = 2
        LinkTemp = 2
        EDefter = 2
        DefaultConnection = 2
        ' userconn: the company (detail) database.
        User = 3
        UserDb = 3
        Detail = 3
        DetailDB = 3
        Muhasebe = 3
        GenelMuhasebe = 3
        LocalDefter = 3
        Journal = 3
        Core = 3
        Link = 3
        LinkCommon = 3
        Metabase = 3
        ActiveOverStateConnection = 3
        MainDB = 3
        SqlClient = 3
        Debug = 3
    End Enum

    Public Module ConnectionTypeNames
        ' The name of the exe config's connection string that a connection type reads.
        Public Function ConnectionStringName(ByVal connType As ConnectionTypes) As String
            Select Case CInt(connType)
                Case 1 : Return "weakconn"
                Case 2 : Return "masterconn"
                Case Else : Return "userconn"
            End Select
        End Function
    End Module

End Namespace
