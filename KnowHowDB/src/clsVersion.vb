''' <summary>
''' Holds the edition names used by the environment editor, pointing at clsMain.VERSION_TYPE_*.
''' </summary>
Public Class clsVersion

    Public Enum enumTypes
        Premium = clsMain.VERSION_TYPE_FREE
        VIP = clsMain.VERSION_TYPE_HOME
        FreeLancer = clsMain.VERSION_TYPE_BUSINESS
        Professional = clsMain.VERSION_TYPE_PROFESSIONAL
        Enterprise = clsMain.VERSION_TYPE_ENTERPRISE
    End Enum

End Class
