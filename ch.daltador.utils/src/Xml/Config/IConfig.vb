' Describes the configuration service that reads and writes a startup config file and keeps two
' separate lists of database environments, one local and one on a server, plus the one marked
' active. It extends IXml, so implementers also carry that shared XML contract. Startup settings
' go in as strings through WriteStartUpConfigToXml and come back through the StartUpLanguage,
' Show*, StartUpEnvironment and LastUserName properties after ReadStartUpConfigFromXml.
' Environment lists are filled by the Read calls, changed with Add, Edit and Remove, and written
' back with the Write*ToXml calls, each in a Local and a Server variant.
Imports ch.daltador.utils.Xml.Common

Namespace Xml.Config

    Public Interface IConfig
        Inherits IXml

        ' Read / Write default Config-File
        Function ReadStartUpConfigFromXml() As Boolean
        ''' <summary>
        ''' All nine startup values, the V type included, are passed as strings here, although
        ''' XmlVType is exposed as an Integer.
        ''' </summary>
        Function WriteStartUpConfigToXml(ByVal sStartUpLanguage As String, ByVal sConfigPathLocal As String, _
                                         ByVal sConfigPathServer As String, ByVal sStartUpEnvironment As String, _
                                         ByVal sLastUserName As String, _
                                         ByVal sShowSystemRequirement As String, ByVal sShowFreeEdition As String, _
                                         ByVal sShowEditions As String, ByVal sVType As String) As Boolean

        Function GetEnvironmentsFilePathLocal() As String
        Function GetEnvironmentsFilePathServer() As String

        ''' <summary>
        ''' Local and server config folders are set and read separately; most path getters below
        ''' come in the same Local/Server pair.
        ''' </summary>
        Sub SetConfigPathServer(ByVal sPath As String)
        Sub SetConfigPathLocal(ByVal sPath As String)
        Function GetConfigPathServer() As String
        Function GetConfigPathLocal() As String
        Function GetLocalFilePathOfEnvironmentsServer(ByVal sApplicationPath As String) As String
        Function GetLocalFilePathOfEnvironmentsLocal(ByVal sApplicationPath As String) As String
        Function GetLanguageFilePathLocal() As String
        ''' <summary>
        ''' GetLanguageFilePathLocal and GetKeyFilePathLocal each have a parameterless overload and
        ''' one that takes the application folder.
        ''' </summary>
        Function GetLanguageFilePathLocal(ByVal sApplicationPath As String) As String
        Function GetLanguageFilePathServer() As String
        Function GetKeyFilePathLocal() As String
        Function GetKeyFilePathLocal(ByVal sApplicationPath As String) As String
        Function GetKeyFilePathServer() As String
        Sub CopyKeyFile(ByVal sApplicationPath As String)
        Sub CopyLanguageFile(ByVal sApplicationPath As String)

        ' Property
        Property StartUpLanguage() As String
        Property ShowSystemRequirement() As String
        Property ShowFreeEdition() As String
        Property ShowEditions() As String
        Property StartUpEnvironment() As String
        Property LastUserName() As String
        Property XmlVType() As Integer

        ''' <summary>
        ''' Local and server environments are read and written through separate calls, each given
        ''' its file path and returning a Boolean.
        ''' </summary>
        Function ReadEnvironmentsLocal(ByVal sEnvironmentsFilePathLocal As String) As Boolean
        Function ReadEnvironmentsServer(ByVal sEnvironmentsFilePathServer As String) As Boolean
        Function WriteEnvironmentLocalToXml(ByVal sEnvironmentFilePathLocal As String) As Boolean
        Function WriteEnvironmentServerToXml(ByVal sEnvironmentFilePathServer As String) As Boolean
        ''' <summary>
        ''' Add and Edit share one eight-string signature keyed by sEnvironmentID; the DB type
        ''' arrives as a string although modEnvironment.DBType is an Int32.
        ''' </summary>
        Function AddEnvironmentLocal(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, _
                                     ByVal sDBDataSource As String, ByVal sDBPassword As String, _
                                     ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, _
                                     ByVal sConnectionString As String) As Boolean
        Function AddEnvironmentServer(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, _
                                      ByVal sDBDataSource As String, ByVal sDBPassword As String, _
                                      ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, _
                                      ByVal sConnectionString As String) As Boolean
        Function EditEnvironmentLocal(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, _
                                      ByVal sDBDataSource As String, ByVal sDBPassword As String, _
                                      ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, _
                                      ByVal sConnectionString As String) As Boolean
        Function EditEnvironmentServer(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, _
                                       ByVal sDBDataSource As String, ByVal sDBPassword As String, _
                                       ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, _
                                       ByVal sConnectionString As String) As Boolean
        ''' <summary>
        ''' Removal and activation pick an environment by its ID alone; SetEnvironmentActive needs
        ''' bIsLocalEnvironment to say which of the two lists holds it.
        ''' </summary>
        Function RemoveEnvironmentLocal(ByVal sEnvironmentID As String) As Boolean
        Function RemoveEnvironmentServer(ByVal sEnvironmentID As String) As Boolean
        Function SetEnvironmentActive(ByVal sEnvironmentID As String, ByVal bIsLocalEnvironment As Boolean) As Boolean
        Function GetStandardModelDatabasePath() As String

        ''' <summary>
        ''' The active environment and both lists are exposed as whole modEnvironment objects, so
        ''' callers can read every connection field of each entry.
        ''' </summary>
        Property EnvironmentActive() As modEnvironment
        Property EnvironmentsLocal() As List(Of modEnvironment)
        Property EnvironmentsServer() As List(Of modEnvironment)

    End Interface


End Namespace
