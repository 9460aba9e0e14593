''' <summary>
''' Holds the link and database type names used by the data layer.
''' </summary>
Public Class clsSystem

    Public Enum enuLinkType
        Picture = clsMain.LINKTYPE_MEDIA_ID
    End Enum

    Public Enum enuDBType
        Access = clsMain.DBTypes.ACCESS
        SQL = clsMain.DBTypes.SQLSERVER
    End Enum

End Class
