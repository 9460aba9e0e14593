' Holds the application's startup settings and its database environment lists, reading them from
' XML files into DataSets and copying the environment rows into lists of modEnvironment objects.
' One shared instance, reached through GetInstance, keeps all of this state: the StartUpConfig
' DataSet read from the working directory, the local and server environment DataSets whose file
' paths come from the configured directories, and the active environment. ReadStartUpConfigFromXml
' has to run first. It fills the config paths that the path getters, the copy routines and the
' environment readers depend on, and it creates the DataSet that every WriteStartUpConfigToXml
' call edits and saves. Environment edits change the DataSet and the list together, and only the
' Write...ToXml methods save the DataSet to disk.
Namespace Xml.Config
''' <summary>
''' Inherits the shared XML base type and implements IConfig. The constructor is private, so callers
''' work through the IConfig returned by GetInstance.
''' </summary>
Public Class clsConfig
    Inherits ch.daltador.utils.Xml.Common.clsXmlBaseImpl
    Implements IConfig

    ''' <summary>
    ''' Logger obtained from clsLogError in the constructor and handed to every ErrorOccured call in
    ''' this class.
    ''' </summary>
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError

    ''' <summary>
    ''' Names the two numeric database kinds, 0 and 1.
    ''' </summary>
    Public Enum DBTypes
        ACCESS = 0
        SQLSERVER = 1
    End Enum

    ''' <summary>
    ''' DataSets filled by FromXml. Add, Edit and Remove change these copies and the Write methods
    ''' save them, while the List fields below mirror their rows as objects.
    ''' </summary>
    Private m_dsEnvironmentsLocal As DataSet
    Private m_dsEnvironmentsServer As DataSet
    ''' <summary>
    ''' Refers to whichever of the two environment DataSets SetEnvironmentActive selected last; it
    ''' is the same object, not a copy.
    ''' </summary>
    Private m_dsActiveEnvironment As DataSet
    ''' <summary>
    ''' Filled by ReadStartUpConfigFromXml. WriteStartUpConfigToXml edits its rows and saves it, so
    ''' it must be loaded before any write.
    ''' </summary>
    Private m_dsStartUpConfig As DataSet

    ''' <summary>
    ''' In-memory startup values taken from the first StartUpConfig row. Writing the XML does not
    ''' update these fields, so setters such as SetConfigPathServer assign the property themselves
    ''' and then call the writer.
    ''' </summary>
    Private m_sStartUpLanguage As String
    Private m_sStartUpEnvironment As String
    Private m_sConfigPathLocal As String
    Private m_sConfigPathServer As String
    Private m_sShowSystemRequirement As String
    Private m_sShowFreeEdition As String
    Private m_sShowEditions As String
    ''' <summary>
    ''' 0 when the VTYPE cell is empty, otherwise the CInt of its text; this value decides whether
    ''' SHOWFREEEDITION is read and written.
    ''' </summary>
    Private m_iXmlVType As Integer
    Private m_sLastUserName As String

    ''' <summary>
    ''' Lists rebuilt by the Read methods and kept in step with the DataSets by Add, Edit and
    ''' Remove. They stay Nothing until the first successful read.
    ''' </summary>
    Private m_EnvironmentsLocal As List(Of modEnvironment)
    Private m_EnvironmentsServer As List(Of modEnvironment)
    ''' <summary>
    ''' Created empty in the constructor and then filled in place by SetEnvironmentActive.
    ''' </summary>
    Private m_EnvironmentActive As modEnvironment

    ''' <summary>
    ''' File names without a directory. StartUpConfig.xml and the model database name resolve
    ''' against the process's current directory, while the Get... methods join the others to a
    ''' config path or an application path.
    ''' </summary>
    Private Const FILENAME_STARTUPCONFIG As String = "StartUpConfig.xml"
    Private Const FILENAME_ENVIRONMENTS_LOCAL As String = "EnvironmentsLocal.xml"
    Private Const FILENAME_ENVIRONMENTS_SERVER As String = "EnvironmentsServer.xml"
    Private Const FILENAME_LANGUAGES As String = "Languages.xml"
    Private Const FILENAME_KEY As String = "key.krf"
    Private Const FILENAME_MODEL_DATABASE As String = "model.khm"

    ''' <summary>
    ''' DataSet names passed to FromXml when each file is read.
    ''' </summary>
    Private Const DATASETNAME_STARTUPCONFIG As String = "StartUpConfig"
    Private Const DATASETNAME_ENVIRONMENTS_LOCAL As String = "EnvironmentsLocal"
    Private Const DATASETNAME_ENVIRONMENTS_SERVER As String = "EnvironmentsServer"

    ''' <summary>
    ''' Table names looked up in the loaded DataSets. ReadXml takes table names from the XML element
    ''' names, so the files must use these names.
    ''' </summary>
    Private Const DATATABLE_ENVIRONMENTS_LOCAL As String = "EnvironmentsLocal"
    Private Const DATATABLE_ENVIRONMENTS_SERVER As String = "EnvironmentsServer"
    Private Const DATATABLE_STARTUPCOFNIG As String = "StartUpConfig"
    Private Const DATATABLE_MISC As String = "Misc"

    ''' <summary>
    ''' Column names read and written in the environment and startup tables. The Add methods fill
    ''' rows by position, so they rely on the environment columns in the file appearing in this
    ''' order: ID, name, type, data source, password, user ID, initial catalog, connection string.
    ''' </summary>
    Private Const DATA_COLUMN_ENVIRONMENT_ID As String = "ENVIRONMENT_ID"
    Private Const DATA_COLUMN_ENVIRONMENT_NAME As String = "ENVIRONMENT_NAME"
    Private Const DATA_COLUMN_DB_TYPE As String = "DB_TYPE"
    Private Const DATA_COLUMN_DB_DATASOURCE As String = "DB_DATASOURCE"
    Private Const DATA_COLUMN_DB_PASSWORD As String = "DB_PASSWORD"
    Private Const DATA_COLUMN_DB_USERID As String = "DB_USERID"
    Private Const DATA_COLUMN_DB_INITIALCATALOG As String = "DB_INITIALCATALOG"
    Private Const DATA_COLUMN_DB_CONNECTIONSTRING As String = "DB_CONNECTIONSTRING"
    Private Const DATA_COLUMN_STARTUPLANGUAGE As String = "STARTUPLANGUAGE"
    Private Const DATA_COLUMN_CONFIGPATHLOCAL As String = "CONFIGPATHLOCAL"
    Private Const DATA_COLUMN_CONFIGPATHSERVER As String = "CONFIGPATHSERVER"
    Private Const DATA_COLUMN_VTYPE As String = "VTYPE"
    Private Const DATA_COLUMN_STARTUPENVIRONMENT As String = "STARTUPENVIRONMENT"
    Private Const DATA_COLUMN_LASTUSERNAME As String = "LASTUSERNAME"
    Private Const DATA_COLUMN_SHOWSYSTEMREQUIREMENT As String = "SHOWSYSTEMREQUIREMENT"
    Private Const DATA_COLUMN_SHOWFREEEDITION As String = "SHOWFREEEDITION"
    Private Const DATA_COLUMN_SHOWEDITIONS As String = "SHOWEDITIONS"

    ''' <summary>
    ''' Single shared instance, created on first use by GetInstance.
    ''' </summary>
    Private Shared ThisInstance As clsConfig = Nothing

    ''' <summary>
    ''' Private, so instances come only from GetInstance. Creating EnvironmentActive here lets
    ''' SetEnvironmentActive fill the same object in place. A failure is logged and not rethrown, so
    ''' GetInstance still returns the partly set-up instance.
    ''' </summary>
    Private Sub New()
        Try
            m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
            EnvironmentActive = New modEnvironment
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "Sub New", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Static (shared) function which allows to get the instance of this class
    ''' </summary>
    ''' <returns>Instance of this class</returns>
    ''' <remarks>
    ''' If no instance of this class exists, a new instance will be created
    ''' </remarks>
    Public Shared Function GetInstance() As IConfig
        ' The first call creates the instance and later calls return the same object, so all
        ' callers share the loaded DataSets, lists and paths.
        If ThisInstance Is Nothing Then
            ThisInstance = New clsConfig
        End If

        Return ThisInstance
    End Function

    Public Property StartUpLanguage() As String Implements IConfig.StartUpLanguage
        Get
            Return m_sStartUpLanguage
        End Get
        Set(ByVal value As String)
            m_sStartUpLanguage = value
        End Set
    End Property

    Public Property StartUpEnvironment() As String Implements IConfig.StartUpEnvironment
        Get
            Return m_sStartUpEnvironment
        End Get
        Set(ByVal value As String)
            m_sStartUpEnvironment = value
        End Set
    End Property

    Public Property LastUserName() As String Implements IConfig.LastUserName
        Get
            Return m_sLastUserName
        End Get
        Set(ByVal value As String)
            m_sLastUserName = value
        End Set
    End Property

    ''' <summary>
    ''' Raw local config directory; it is not part of IConfig. When the trailing backslash is
    ''' missing, the path getters below append it and write the result back to this property.
    ''' </summary>
    Public Property ConfigPathLocal() As String
        Get
            Return m_sConfigPathLocal
        End Get
        Set(ByVal value As String)
            m_sConfigPathLocal = value
        End Set
    End Property

    ''' <summary>
    ''' Raw server config directory, normalized the same way as ConfigPathLocal by the server path
    ''' getters.
    ''' </summary>
    Public Property ConfigPathServer() As String
        Get
            Return m_sConfigPathServer
        End Get
        Set(ByVal value As String)
            m_sConfigPathServer = value
        End Set
    End Property

    Public Property ShowSystemRequirement() As String Implements IConfig.ShowSystemRequirement
        Get
            Return m_sShowSystemRequirement
        End Get
        Set(ByVal value As String)
            m_sShowSystemRequirement = value
        End Set
    End Property

    Public Property ShowFreeEdition() As String Implements IConfig.ShowFreeEdition
        Get
            Return m_sShowFreeEdition
        End Get
        Set(ByVal value As String)
            m_sShowFreeEdition = value
        End Set
    End Property

    Public Property ShowEditions() As String Implements IConfig.ShowEditions
        Get
            Return m_sShowEditions
        End Get
        Set(ByVal value As String)
            m_sShowEditions = value
        End Set
    End Property

    ''' <summary>
    ''' accures to the type of the xml stored config informations, 0 = old version
    ''' </summary>
    Public Property XmlVType() As Integer Implements IConfig.XmlVType
        Get
            Return m_iXmlVType
        End Get
        Set(ByVal value As Integer)
            m_iXmlVType = value
        End Set
    End Property

    ''' <summary>
    ''' Read StartupConfig-Values from Xml
    ''' </summary>
    ''' <returns>false, if error occured</returns>
    Public Function ReadStartUpConfigFromXml() As Boolean Implements IConfig.ReadStartUpConfigFromXml
        ' Holds the application start directory when the stored local config path is empty.
        Dim sPath As String
        Try
            ' The file name is relative, so this checks the process's current directory. If the
            ' file is absent, the method returns False without logging and leaves every property
            ' unchanged.
            If System.IO.File.Exists(FILENAME_STARTUPCONFIG) Then

                m_dsStartUpConfig = FromXml(FILENAME_STARTUPCONFIG, DATASETNAME_STARTUPCONFIG)

                ' FromXml has already logged its own error and returned Nothing; the message box
                ' is an extra notice for the user.
                If m_dsStartUpConfig Is Nothing Then
                    MsgBox("StartUpConfigFile kann nicht gelesen werden")
                    Return False
                End If

                ' Only the first row of the StartUpConfig table is used. A missing column makes
                ' the DataRow indexer throw, and the outer Catch then returns False. The two
                ' columns guarded further down are the exceptions.
                Me.StartUpLanguage = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_STARTUPLANGUAGE).ToString

                Me.ConfigPathServer = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_CONFIGPATHSERVER).ToString
                ' Appends a backslash unless the path is empty, e.g. "C:\cfg" becomes "C:\cfg\",
                ' so file names can be joined to it directly.
                If Me.ConfigPathServer <> "" And Not Me.ConfigPathServer.EndsWith("\") Then
                    Me.ConfigPathServer &= "\"
                End If
                Me.ConfigPathLocal = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_CONFIGPATHLOCAL).ToString
                If Me.ConfigPathLocal <> "" And Not Me.ConfigPathLocal.EndsWith("\") Then
                    Me.ConfigPathLocal &= "\"
                End If

                ' An empty VTYPE cell marks the old format and gives 0; a DBNull cell also becomes
                ' "" through ToString. Otherwise the text is converted, e.g. "2" gives 2, and
                ' non-numeric text throws into the outer Catch.
                If dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_VTYPE).ToString = "" Then
                    'old version
                    Me.XmlVType = 0 'for changing files
                Else
                    'new version
                    Me.XmlVType = CInt(dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_VTYPE).ToString)
                End If

                Me.StartUpEnvironment = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_STARTUPENVIRONMENT).ToString

                Me.LastUserName = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_LASTUSERNAME).ToString

                ' When no local path is stored, the application start directory becomes the local
                ' config path and is saved at once. Every other argument is "-", so the other
                ' stored values stay as they are.
                If Me.ConfigPathLocal = "" Then

                    sPath = System.Windows.Forms.Application.StartupPath
                    If Not sPath.EndsWith("\") Then
                        sPath = sPath & "\"
                    End If
                    Me.ConfigPathLocal = sPath
                    WriteStartUpConfigToXml("-", Me.ConfigPathLocal, "-", "-", "-", "-", "-", "-", "-")
                End If

                Me.ShowSystemRequirement = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_SHOWSYSTEMREQUIREMENT).ToString

                ' SHOWFREEEDITION is handled only for old-format files. For any other version,
                ' ShowFreeEdition keeps whatever it held before this call.
                If Me.XmlVType = 0 Then
                    Try
                        Me.ShowFreeEdition = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_SHOWFREEEDITION).ToString
                    Catch ex As Exception
                        ' Reading a missing column throws. The default "1" is set and the column
                        ' is added to the table, so the following write has a column to store
                        ' into. Because XmlVType is 0 in this branch, the writer does store "1"
                        ' there.
                        Me.ShowFreeEdition = "1"
                        m_dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Columns.Add(DATA_COLUMN_SHOWFREEEDITION)
                        WriteStartUpConfigToXml("-", "-", "-", "-", "-", "-", "1", "-", "-")
                    End Try
                End If

                ' Unlike SHOWFREEEDITION, this column is checked for every version. A missing
                ' column gets the default "1", is added to the table and is saved.
                Try
                    Me.ShowEditions = dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows(0)(DATA_COLUMN_SHOWEDITIONS).ToString
                Catch ex As Exception
                    Me.ShowEditions = "1"
                    m_dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Columns.Add(DATA_COLUMN_SHOWEDITIONS)
                    WriteStartUpConfigToXml("-", "-", "-", "-", "-", "-", "-", "1", "-")

                End Try

                Return True
            End If

            ' Reached only when the startup file does not exist.
            Return False

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "ReadConfig", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Write Config-Values to Xml
    ''' </summary>
    ''' <returns>false, if error occured</returns>
    ''' <remarks>Write only new values to Xml that should be changed - to keep old values that do not hurt them should contain "-"</remarks>
    Public Function WriteStartUpConfigToXml(ByVal sStartUpLanguage As String, ByVal sConfigPathLocal As String, ByVal sConfigPathServer As String, ByVal sStartUpEnvironment As String, ByVal sLastUserName As String, ByVal sShowSystemRequirement As String, ByVal sShowFreeEdition As String, ByVal sShowEditions As String, ByVal sVType As String) As Boolean Implements IConfig.WriteStartUpConfigToXml
        ' An argument equal to "-" leaves that column unchanged; any other value, including "",
        ' overwrites it. Every row of the table is changed, though only the first row is ever read
        ' back. If the startup DataSet was never loaded, the table access throws and False is
        ' returned.
        Try
            For Each dRow As DataRow In m_dsStartUpConfig.Tables(DATATABLE_STARTUPCOFNIG).Rows
                If sStartUpLanguage <> "-" Then
                    dRow(DATA_COLUMN_STARTUPLANGUAGE) = sStartUpLanguage
                End If
                ' Paths get a trailing backslash unless empty, and an empty string clears the
                ' stored path. The parameter itself is changed, so later rows see it already
                ' ending in a backslash and nothing more is appended.
                If sConfigPathLocal <> "-" Then
                    If sConfigPathLocal <> "" Then
                        If Not sConfigPathLocal.EndsWith("\") Then
                            sConfigPathLocal &= "\"
                        End If
                    End If
                    dRow(DATA_COLUMN_CONFIGPATHLOCAL) = sConfigPathLocal
                End If
                ' Same rule as the local path, e.g. "D:\shared" is stored as "D:\shared\".
                If sConfigPathServer <> "-" Then
                    If sConfigPathServer <> "" Then
                        If Not sConfigPathServer.EndsWith("\") Then
                            sConfigPathServer &= "\"
                        End If
                    End If
                    dRow(DATA_COLUMN_CONFIGPATHSERVER) = sConfigPathServer
                End If
                If sStartUpEnvironment <> "-" Then
                    dRow(DATA_COLUMN_STARTUPENVIRONMENT) = sStartUpEnvironment
                End If
                If sLastUserName <> "-" Then
                    dRow(DATA_COLUMN_LASTUSERNAME) = sLastUserName
                End If
                If sShowSystemRequirement <> "-" Then
                    dRow(DATA_COLUMN_SHOWSYSTEMREQUIREMENT) = sShowSystemRequirement
                End If
                ' SHOWFREEEDITION is written only while XmlVType is 0. If the column is missing,
                ' the assignment throws and the value is silently skipped; SHOWEDITIONS below is
                ' handled the same way.
                If XmlVType = 0 Then
                    If sShowFreeEdition <> "-" Then
                        Try
                            dRow(DATA_COLUMN_SHOWFREEEDITION) = sShowFreeEdition
                        Catch ex As Exception
                        End Try
                    End If
                End If
                If sShowEditions <> "-" Then
                    Try
                        dRow(DATA_COLUMN_SHOWEDITIONS) = sShowEditions
                    Catch ex As Exception
                    End Try
                End If
                ' VTYPE is stored exactly as passed, but this call does not change XmlVType in
                ' memory.
                If sVType <> "-" Then
                    dRow(DATA_COLUMN_VTYPE) = sVType
                End If
            Next

            ' The whole DataSet is saved under the relative startup file name, overwriting that
            ' file. The method returns ToXml's success flag.
            Return ToXml(FILENAME_STARTUPCONFIG, m_dsStartUpConfig)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "WriteStartUpConfigToXml", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Get complete path for environment xml file for local environment
    ''' </summary>
    ''' <returns>Complete path for environment file for local environment</returns>
    Public Function GetEnvironmentsFilePathLocal() As String Implements IConfig.GetEnvironmentsFilePathLocal

        Try
            ' An empty local path gives "" with no file name. Otherwise, e.g., "C:\cfg" is stored
            ' back as "C:\cfg\" and "C:\cfg\EnvironmentsLocal.xml" is returned.
            If Me.ConfigPathLocal = "" Then
                Return ""
            End If
            If Not Me.ConfigPathLocal.EndsWith("\") Then
                Me.ConfigPathLocal = Me.ConfigPathLocal & "\"
            End If

            Return Me.ConfigPathLocal & FILENAME_ENVIRONMENTS_LOCAL

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetEnvironmentsXmlPathLocal", "", True, m_ILogError, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Get complete path for environment xml file for server environment
    ''' </summary>
    ''' <returns>Complete path for environment file for server</returns>
    Public Function GetEnvironmentsFilePathServer() As String Implements IConfig.GetEnvironmentsFilePathServer

        Try
            ' Same rule as the local version, using the server path and EnvironmentsServer.xml.
            If Me.ConfigPathServer = "" Then
                Return ""
            End If
            If Not Me.ConfigPathServer.EndsWith("\") Then
                Me.ConfigPathServer = Me.ConfigPathServer & "\"
            End If

            Return Me.ConfigPathServer & FILENAME_ENVIRONMENTS_SERVER

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetEnvironmentsXmlPathServer", "", True, m_ILogError, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' write the path to the config directory on server to startupconfig.xml
    ''' </summary>
    ''' <param name="sPath">path to the start configuration to write</param>
    Public Sub SetConfigPathServer(ByVal sPath As String) Implements IConfig.SetConfigPathServer
        Try
            ' An empty path clears the setting both in memory and in the file. A non-empty path
            ' first gets a trailing backslash. The write result is not checked, so a failed save
            ' still leaves the in-memory value changed.
            If sPath = "" Then
                Me.ConfigPathServer = sPath
                WriteStartUpConfigToXml("-", "-", sPath, "-", "-", "-", "-", "-", "-")
            Else
                If Not sPath.EndsWith("\") Then
                    sPath &= "\"
                End If
                Me.ConfigPathServer = sPath
                WriteStartUpConfigToXml("-", "-", sPath, "-", "-", "-", "-", "-", "-")
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "SetConfigPathServer", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' write the path to the config directory on local pc to startupconfig.xml
    ''' </summary>
    ''' <param name="sPath">path to the start configuration to write</param>
    Public Sub SetConfigPathLocal(ByVal sPath As String) Implements IConfig.SetConfigPathLocal
        Try
            ' And evaluates both operands, so a Nothing path throws inside EndsWith and the error
            ' is only logged. An empty path is stored as it is and clears the setting.
            If Not sPath.EndsWith("\") And sPath <> "" Then
                sPath = sPath & "\"
            End If
            Me.ConfigPathLocal = sPath
            WriteStartUpConfigToXml("-", sPath, "-", "-", "-", "-", "-", "-", "-")

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "SetConfigPathLocal", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' get path to config directory on server
    ''' </summary>
    ''' <returns>path to config directory on server or "" if error occurred</returns>
    Public Function GetConfigPathServer() As String Implements IConfig.GetConfigPathServer
        Try
            ' Returns "" when the path is unset. Otherwise it returns the path with a trailing
            ' backslash, which is also written back to the property but not to the file.
            If Me.ConfigPathServer = "" Then
                Return ""
            End If
            If Not Me.ConfigPathServer.EndsWith("\") Then
                Me.ConfigPathServer = Me.ConfigPathServer & "\"
            End If
            Return Me.ConfigPathServer
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetConfigPathServer", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' get path to config directory on local pc
    ''' </summary>
    ''' <returns>path to config directory on local pc or "" if error occurred</returns>
    Public Function GetConfigPathLocal() As String Implements IConfig.GetConfigPathLocal
        Try
            ' Same as GetConfigPathServer, for the local config directory.
            If Me.ConfigPathLocal = "" Then
                Return ""
            End If
            If Not Me.ConfigPathLocal.EndsWith("\") Then
                Me.ConfigPathLocal = Me.ConfigPathLocal & "\"
            End If
            Return Me.ConfigPathLocal
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetConfigPathLocal", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Get complete path for language xml file for local run directory
    ''' </summary>
    ''' <returns>Complete path for language file for local run directory or "" if no local config path exists or occurred error</returns>
    Public Function GetLanguageFilePathLocal() As String Implements IConfig.GetLanguageFilePathLocal

        Try
            ' Depends on the local config path loaded from the startup file, so it returns ""
            ' until that path is set.
            If Me.ConfigPathLocal = "" Then
                Return ""
            End If
            If Not Me.ConfigPathLocal.EndsWith("\") Then
                Me.ConfigPathLocal = Me.ConfigPathLocal & "\"
            End If
            Return Me.ConfigPathLocal & FILENAME_LANGUAGES

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetLanguageXmlPathLocal", "", True, m_ILogError, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Get complete path for language xml file for local run directory
    ''' </summary>
    ''' <param name="sApplicationPath">path to application that should be used</param>
    ''' <returns>Complete path for language file for local run directory</returns>
    Public Function GetLanguageFilePathLocal(ByVal sApplicationPath As String) As String Implements IConfig.GetLanguageFilePathLocal
        Try
            ' This overload has no empty check: "" becomes "\" and the result is "\Languages.xml".
            If Not sApplicationPath.EndsWith("\") Then
                sApplicationPath = sApplicationPath & "\"
            End If
            Return sApplicationPath & FILENAME_LANGUAGES

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetLanguageXmlPathLocal()", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Get complete path for language xml file for server
    ''' </summary>
    ''' <returns>Complete path for language file for server or "" if error occurred</returns>
    Public Function GetLanguageFilePathServer() As String Implements IConfig.GetLanguageFilePathServer

        Try
            ' Same pattern as the local version, using the server config directory.
            If Me.ConfigPathServer = "" Then
                Return ""
            End If
            If Not Me.ConfigPathServer.EndsWith("\") Then
                Me.ConfigPathServer = Me.ConfigPathServer & "\"
            End If
            Return Me.ConfigPathServer & FILENAME_LANGUAGES

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetLanguageXmlPathServer", "", True, m_ILogError, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Get complete path for key file for local run directory
    ''' </summary>
    ''' <param name="sApplicationPath">path to the executable file that should be used</param>
    ''' <returns>Complete path for key file for local run directory</returns>
    Public Function GetKeyFilePathLocal(ByVal sApplicationPath As String) As String Implements IConfig.GetKeyFilePathLocal
        Try
            ' Joins the given directory and the key file name, e.g. "C:\app" gives
            ' "C:\app\key.krf".
            If Not sApplicationPath.EndsWith("\") Then
                sApplicationPath = sApplicationPath & "\"
            End If
            Return sApplicationPath & FILENAME_KEY
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetKeyFilePathLocal", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Get complete path for key file for local run directory
    ''' </summary>
    ''' <returns>Complete path for key file for local run directory or "" if error occurred</returns>
    Public Function GetKeyFilePathLocal() As String Implements IConfig.GetKeyFilePathLocal
        Try
            ' Uses the configured local directory; returns "" until that directory is set.
            If Me.ConfigPathLocal = "" Then
                Return ""
            End If
            If Not Me.ConfigPathLocal.EndsWith("\") Then
                Me.ConfigPathLocal = Me.ConfigPathLocal & "\"
            End If

            Return Me.ConfigPathLocal & FILENAME_KEY

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetKeyFilePathLocal", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Get complete path for key file for server environment
    ''' </summary>
    ''' <returns>Complete path for key file for server environment or "" if error occurred</returns>
    Public Function GetKeyFilePathServer() As String Implements IConfig.GetKeyFilePathServer
        Try
            ' An unset server path gives "", which File.Exists reports as missing, so CopyKeyFile
            ' then treats the server key as absent.
            If Me.ConfigPathServer = "" Then
                Return ""
            End If
            If Not Me.ConfigPathServer.EndsWith("\") Then
                Me.ConfigPathServer = Me.ConfigPathServer & "\"
            End If

            Return Me.ConfigPathServer & FILENAME_KEY

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetKeyFilePathServer", "", True, m_ILogError, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Copy valid keyfile and copy it to the local application directory (specified with sApplicationpath) - compares lastwritetime
    ''' </summary>
    Public Sub CopyKeyFile(ByVal sApplicationPath As String) Implements IConfig.CopyKeyFile

        ' sApplicationPath is used as the full destination file path, because it is passed to
        ' File.Exists and used as the File.Copy target. Three files are compared: the key in the
        ' server config directory, the key in the local config directory, and the destination
        ' itself. Every copy overwrites the destination.
        Try
            Dim FInfoSource As System.IO.FileInfo = Nothing
            Dim FInfoDestinationLocal As System.IO.FileInfo = Nothing
            Dim FInfoDestinationLocalExists As Boolean = False
            Dim FInfoSourceExists As Boolean = False
            Dim FInfoDestination As System.IO.FileInfo = Nothing
            Dim FInfoDestinationExists As Boolean = False

            If System.IO.File.Exists(GetKeyFilePathServer()) Then
                FInfoSource = New System.IO.FileInfo(GetKeyFilePathServer())
                FInfoSourceExists = True
            End If

            If System.IO.File.Exists(sApplicationPath) Then
                FInfoDestination = New System.IO.FileInfo(sApplicationPath)
                FInfoDestinationExists = True
            End If

            If System.IO.File.Exists(GetKeyFilePathLocal()) Then
                FInfoDestinationLocalExists = True
                FInfoDestinationLocal = New System.IO.FileInfo(GetKeyFilePathLocal())
            End If


            ' When both config keys exist at different paths, the newer one wins (a tie goes to
            ' the local key) and it is copied if the destination is missing or older. Example:
            ' server 10:00, local 09:00, destination 08:00 copies the server key; with the
            ' destination at 11:00 nothing is copied. If both config paths name the same file,
            ' nothing happens.
            If FInfoSourceExists = True And FInfoDestinationLocalExists = True Then

                If GetKeyFilePathServer() <> GetKeyFilePathLocal() Then

                    If FInfoSource.LastWriteTime > FInfoDestinationLocal.LastWriteTime Then
                        If FInfoDestinationExists Then
                            If FInfoSource.LastWriteTime > FInfoDestination.LastWriteTime Then
                                System.IO.File.Copy(GetKeyFilePathServer(), sApplicationPath, True)
                            End If
                        Else
                            System.IO.File.Copy(GetKeyFilePathServer(), sApplicationPath, True)
                        End If
                    Else
                        If FInfoDestinationExists Then
                            If FInfoDestinationLocal.LastWriteTime > FInfoDestination.LastWriteTime Then
                                System.IO.File.Copy(GetKeyFilePathLocal(), sApplicationPath, True)
                            End If
                        Else
                            System.IO.File.Copy(GetKeyFilePathLocal(), sApplicationPath, True)
                        End If
                    End If

                End If
            ElseIf FInfoSourceExists = True Then
                ' Only the server key exists. It is copied when the destination is missing, or
                ' when the destination is a different path and the server key is newer.
                If FInfoDestinationExists = True Then
                    If GetKeyFilePathServer() <> sApplicationPath Then
                        If FInfoSource.LastWriteTime > FInfoDestination.LastWriteTime Then
                            System.IO.File.Copy(GetKeyFilePathServer(), sApplicationPath, True)
                        End If
                    End If
                Else
                    System.IO.File.Copy(GetKeyFilePathServer(), sApplicationPath, True)
                End If
            ElseIf FInfoDestinationLocalExists = True Then
                ' Only the local key exists. It is copied under the same rule as the server key in
                ' the branch above.
                If FInfoDestinationExists = True Then
                    If GetKeyFilePathLocal() <> sApplicationPath Then
                        If FInfoDestinationLocal.LastWriteTime > FInfoDestination.LastWriteTime Then
                            System.IO.File.Copy(GetKeyFilePathLocal(), sApplicationPath, True)
                        End If
                    End If
                Else
                    System.IO.File.Copy(GetKeyFilePathLocal(), sApplicationPath, True)
                End If
            Else
                'Nothing exists
            End If

        Catch ex As Exception
            ' Any exception, for example from File.Copy on a destination that cannot be written,
            ' is logged and the method returns normally.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "CopyKeyFile", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copy valid language file and copy it to the local application directory (specified with sApplicationpath) - compares lastwritetime
    ''' </summary>
    Public Sub CopyLanguageFile(ByVal sApplicationPath As String) Implements IConfig.CopyLanguageFile
        ' Applies the same decision rules as CopyKeyFile, but to the Languages.xml paths in the
        ' server and local config directories. The destination is again the full file path passed
        ' in.
        Try
            Dim FInfoSource As System.IO.FileInfo = Nothing
            Dim FInfoDestination As System.IO.FileInfo = Nothing
            Dim FInfoDestinationLocal As System.IO.FileInfo = Nothing
            Dim FInfoDestinationLocalExists As Boolean = False
            Dim FInfoDestinationExists As Boolean = False
            Dim FInfoSourceExists As Boolean = False

            If System.IO.File.Exists(GetLanguageFilePathServer()) Then
                FInfoSource = New System.IO.FileInfo(GetLanguageFilePathServer())
                FInfoSourceExists = True
            End If

            If System.IO.File.Exists(sApplicationPath) Then
                FInfoDestination = New System.IO.FileInfo(sApplicationPath)
                FInfoDestinationExists = True
            End If

            If System.IO.File.Exists(GetLanguageFilePathLocal()) Then
                FInfoDestinationLocalExists = True
                FInfoDestinationLocal = New System.IO.FileInfo(GetLanguageFilePathLocal())
            End If


            ' When both config files exist at different paths, the newer one is chosen (a tie goes
            ' to the local file) and it is copied if the destination is missing or older.
            If FInfoSourceExists = True And FInfoDestinationLocalExists = True Then

                If GetLanguageFilePathServer() <> GetLanguageFilePathLocal() Then

                    If FInfoSource.LastWriteTime > FInfoDestinationLocal.LastWriteTime Then
                        If FInfoDestinationExists Then
                            If FInfoSource.LastWriteTime > FInfoDestination.LastWriteTime Then
                                System.IO.File.Copy(GetLanguageFilePathServer(), sApplicationPath, True)
                            End If
                        Else
                            System.IO.File.Copy(GetLanguageFilePathServer(), sApplicationPath, True)
                        End If
                    Else
                        If FInfoDestinationExists Then
                            If FInfoDestinationLocal.LastWriteTime > FInfoDestination.LastWriteTime Then
                                System.IO.File.Copy(GetLanguageFilePathLocal(), sApplicationPath, True)
                            End If
                        Else
                            System.IO.File.Copy(GetLanguageFilePathLocal(), sApplicationPath, True)
                        End If
                    End If
                End If

            ElseIf FInfoSourceExists = True Then
                ' Only the server language file exists. It is copied when the destination is
                ' missing, or when the destination is a different path and older.
                If FInfoDestinationExists = True Then
                    If GetLanguageFilePathServer() <> sApplicationPath Then
                        If FInfoSource.LastWriteTime > FInfoDestination.LastWriteTime Then
                            System.IO.File.Copy(GetLanguageFilePathServer(), sApplicationPath, True)
                        End If
                    End If
                Else
                    System.IO.File.Copy(GetLanguageFilePathServer(), sApplicationPath, True)
                End If
            ElseIf FInfoDestinationLocalExists = True Then
                ' Only the local language file exists. It is copied under the same rule as the
                ' server file in the branch above.
                If FInfoDestinationExists = True Then
                    If GetLanguageFilePathLocal() <> sApplicationPath Then
                        If FInfoDestinationLocal.LastWriteTime > FInfoDestination.LastWriteTime Then
                            System.IO.File.Copy(GetLanguageFilePathLocal(), sApplicationPath, True)
                        End If
                    End If
                Else
                    System.IO.File.Copy(GetLanguageFilePathLocal(), sApplicationPath, True)
                End If
            Else
                'Nothing exists
            End If


        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "CopyLanguageFile", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Get path in the application folder of the server xml file
    ''' </summary>
    Public Function GetLocalFilePathOfEnvironmentsServer(ByVal sApplicationPath As String) As String Implements IConfig.GetLocalFilePathOfEnvironmentsServer
        Try
            ' Builds the server environments file name inside the given application directory,
            ' e.g. "C:\app" gives "C:\app\EnvironmentsServer.xml". Unlike
            ' GetEnvironmentsFilePathServer, it ignores the configured server path.
            If Not sApplicationPath.EndsWith("\") Then
                sApplicationPath = sApplicationPath & "\"
            End If
            Return sApplicationPath & FILENAME_ENVIRONMENTS_SERVER
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetLocalFilePathOfEnvironmentsServer", "", True, m_ILogError, ex)
            Return CStr(False)
        End Try
    End Function

    ''' <summary>
    ''' Get path in the application folder of the local xml file 
    ''' </summary>
    Public Function GetLocalFilePathOfEnvironmentsLocal(ByVal sApplicationPath As String) As String Implements IConfig.GetLocalFilePathOfEnvironmentsLocal
        Try

            ' Same as the server variant, with EnvironmentsLocal.xml.
            If Not sApplicationPath.EndsWith("\") Then
                sApplicationPath = sApplicationPath & "\"
            End If
            Return sApplicationPath & FILENAME_ENVIRONMENTS_LOCAL
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetLocalFilePathOfEnvironmentsLocal", "", True, m_ILogError, ex)
            Return CStr(False)
        End Try
    End Function

    ''' <summary>
    ''' Read all local environments from environment xml file
    ''' </summary>
    ''' <param name="sEnvironmentsFilePathLocal">Complete path for the environment file for local environments</param>
    ''' <returns>false, if error occured</returns>
    Public Function ReadEnvironmentsLocal(ByVal sEnvironmentsFilePathLocal As String) As Boolean Implements IConfig.ReadEnvironmentsLocal
        Try
            ' A missing file clears any list already loaded and returns False, while the DataSet
            ' from the last successful read is kept.
            If System.IO.File.Exists(sEnvironmentsFilePathLocal) Then
                Dim m_EnvironmentLocal As modEnvironment
                m_dsEnvironmentsLocal = FromXml(sEnvironmentsFilePathLocal, DATASETNAME_ENVIRONMENTS_LOCAL)

                If m_dsEnvironmentsLocal Is Nothing Then
                    MsgBox("Could not read " & sEnvironmentsFilePathLocal & "!")
                    Return False
                End If

                ' Each successful read creates a fresh list, so anyone holding the previous list
                ' keeps its old entries.
                EnvironmentsLocal = New List(Of modEnvironment)

                ' The local table must exist in the file. If it is absent, the lookup gives
                ' Nothing and the Rows access throws into the Catch, whereas the server reader
                ' accepts a missing table. A row that fails partway leaves the entries added
                ' before it in the new list.
                For Each dRow As DataRow In m_dsEnvironmentsLocal.Tables(DATATABLE_ENVIRONMENTS_LOCAL).Rows
                    m_EnvironmentLocal = New modEnvironment
                    m_EnvironmentLocal.EnvironmentID = dRow(DATA_COLUMN_ENVIRONMENT_ID)
                    m_EnvironmentLocal.EnvironmentName = dRow(DATA_COLUMN_ENVIRONMENT_NAME)
                    ' DB_TYPE text is converted with CInt, so it must be numeric.
                    m_EnvironmentLocal.DBType = CInt(dRow(DATA_COLUMN_DB_TYPE))
                    m_EnvironmentLocal.DBDataSource = dRow(DATA_COLUMN_DB_DATASOURCE)
                    ' The password is kept exactly as stored in the file; only
                    ' SetEnvironmentActive passes it through DecryptString.
                    m_EnvironmentLocal.DBPassword = dRow(DATA_COLUMN_DB_PASSWORD)
                    m_EnvironmentLocal.DBUserID = dRow(DATA_COLUMN_DB_USERID)
                    m_EnvironmentLocal.DBInitialCatalog = dRow(DATA_COLUMN_DB_INITIALCATALOG)
                    m_EnvironmentLocal.ConnectionString = dRow(DATA_COLUMN_DB_CONNECTIONSTRING)
                    m_EnvironmentLocal.IsLocalEnvironment = True

                    EnvironmentsLocal.Add(m_EnvironmentLocal)
                Next
                Return True
            Else
                If Not EnvironmentsLocal Is Nothing Then
                    EnvironmentsLocal.Clear()
                End If
                Return False
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "ReadEnvironmentsLocal", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Read all server environments from environment xml file
    ''' </summary>
    ''' <param name="sEnvironmentsFilePathServer">Complete path for the environment file for server</param>
    ''' <returns>false, if error occured</returns>
    Public Function ReadEnvironmentsServer(ByVal sEnvironmentsFilePathServer As String) As Boolean Implements IConfig.ReadEnvironmentsServer

        Try
            If System.IO.File.Exists(sEnvironmentsFilePathServer) Then
                Dim m_EnvironmentServer As modEnvironment
                m_dsEnvironmentsServer = FromXml(sEnvironmentsFilePathServer, DATASETNAME_ENVIRONMENTS_SERVER)

                If m_dsEnvironmentsServer Is Nothing Then
                    MsgBox("Could not read " & sEnvironmentsFilePathServer & "!")
                    Return False
                End If

                EnvironmentsServer = New List(Of modEnvironment)

                ' A file without this table gives an empty list and True.
                If Not m_dsEnvironmentsServer.Tables(DATATABLE_ENVIRONMENTS_SERVER) Is Nothing Then
                    For Each dRow As DataRow In m_dsEnvironmentsServer.Tables(DATATABLE_ENVIRONMENTS_SERVER).Rows
                        m_EnvironmentServer = New modEnvironment
                        m_EnvironmentServer.EnvironmentID = dRow(DATA_COLUMN_ENVIRONMENT_ID)
                        m_EnvironmentServer.EnvironmentName = dRow(DATA_COLUMN_ENVIRONMENT_NAME)
                        m_EnvironmentServer.DBType = CInt(dRow(DATA_COLUMN_DB_TYPE))
                        m_EnvironmentServer.DBDataSource = dRow(DATA_COLUMN_DB_DATASOURCE)
                        m_EnvironmentServer.DBPassword = dRow(DATA_COLUMN_DB_PASSWORD)
                        m_EnvironmentServer.DBUserID = dRow(DATA_COLUMN_DB_USERID)
                        m_EnvironmentServer.DBInitialCatalog = dRow(DATA_COLUMN_DB_INITIALCATALOG)
                        m_EnvironmentServer.ConnectionString = dRow(DATA_COLUMN_DB_CONNECTIONSTRING)
                        m_EnvironmentServer.IsLocalEnvironment = False

                        EnvironmentsServer.Add(m_EnvironmentServer)
                    Next
                End If
                Return True
            Else
                ' Same clearing rule as in ReadEnvironmentsLocal when the file is missing.
                If Not EnvironmentsServer Is Nothing Then
                    EnvironmentsServer.Clear()
                End If
                Return False
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "ReadEnvironmentsServer", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' write all known local environments to xml file
    ''' </summary>
    ''' <param name="sEnvironmentFilePathLocal">Complete path for the environment file for local environments</param>
    ''' <returns>false, if error occured</returns>
    Public Function WriteEnvironmentLocalToXml(ByVal sEnvironmentFilePathLocal As String) As Boolean Implements IConfig.WriteEnvironmentLocalToXml
        Try
            ' Saves only over a file that already exists. When the file is missing, no Return is
            ' reached and the Function gives the default Boolean, False. The DataSet written is
            ' the one last loaded and edited, so ReadEnvironmentsLocal must have run first.
            If System.IO.File.Exists(sEnvironmentFilePathLocal) Then
                Return ToXml(sEnvironmentFilePathLocal, m_dsEnvironmentsLocal)
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "WriteEnvironmentLocalToXml", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Write all known server environments to xml file
    ''' </summary>
    ''' <param name="sEnvironmentFilePathServer">Complete path for the environment file for server environments</param>
    ''' <returns>false, if error occured</returns>
    Public Function WriteEnvironmentServerToXml(ByVal sEnvironmentFilePathServer As String) As Boolean Implements IConfig.WriteEnvironmentServerToXml
        Try
            ' Same rule as WriteEnvironmentLocalToXml, for the server DataSet and file.
            If System.IO.File.Exists(sEnvironmentFilePathServer) Then
                Return ToXml(sEnvironmentFilePathServer, m_dsEnvironmentsServer)
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "WriteEnvironmentServerToXml", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Add new local environment
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to add</param>
    ''' <param name="sEnvironmentName">Name if the environment to add</param>
    ''' <param name="sDBType">Type of database</param>
    ''' <param name="sDBDataSource">Datasource (Servername and/or path and/or proviede name) of the databae</param>
    ''' <param name="sDBPassword">Password to the database</param>
    ''' <param name="sDBUserID">UserID to the database</param>
    ''' <param name="sDBInitialCatalog">Initialcatalog (Databasename) of the database</param>
    ''' <param name="sConnectionString">Connectionstring to the database</param>
    ''' <returns>false, if error occured</returns>
    Public Function AddEnvironmentLocal(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, ByVal sDBDataSource As String, ByVal sDBPassword As String, ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, ByVal sConnectionString As String) As Boolean Implements IConfig.AddEnvironmentLocal
        Try
            ' Values are added by position and land in the columns in the table's order. The row
            ' goes into the DataSet first, then a matching modEnvironment into the list. No check
            ' is made for an existing ID, so duplicates are possible. Both the DataSet and the
            ' list must exist from an earlier ReadEnvironmentsLocal; otherwise the null access is
            ' caught and False is returned. The password is stored as passed, and
            ' SetEnvironmentActive later decrypts any non-empty value.
            m_dsEnvironmentsLocal.Tables(DATATABLE_ENVIRONMENTS_LOCAL).Rows.Add(sEnvironmentID, sEnvironmentName, sDBType, sDBDataSource, sDBPassword, sDBUserID, sDBInitialCatalog, sConnectionString)

            Dim m_EnvironmentLocal As New modEnvironment
            m_EnvironmentLocal.EnvironmentID = sEnvironmentID
            m_EnvironmentLocal.EnvironmentName = sEnvironmentName
            ' The row keeps sDBType as text, but the list entry gets it converted with CInt.
            m_EnvironmentLocal.DBType = CInt(sDBType)
            m_EnvironmentLocal.DBDataSource = sDBDataSource
            m_EnvironmentLocal.DBPassword = sDBPassword
            m_EnvironmentLocal.DBUserID = sDBUserID
            m_EnvironmentLocal.DBInitialCatalog = sDBInitialCatalog
            m_EnvironmentLocal.ConnectionString = sConnectionString
            m_EnvironmentLocal.IsLocalEnvironment = True

            EnvironmentsLocal.Add(m_EnvironmentLocal)

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "AddEnvironmentLocal", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Add new server environmnet
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to add</param>
    ''' <param name="sEnvironmentName">Name of the environment to add</param>
    ''' <param name="sDBType">Type of the database</param>
    ''' <param name="sDBDataSource">Datasource (Servername and/or path and/or proviede name) of the database</param>
    ''' <param name="sDBPassword">Password to the database</param>
    ''' <param name="sDBUserID">UserID to the database</param>
    ''' <param name="sDBInitialCatalog">Initialcatalog (Databasename) of the database</param>
    ''' <param name="sConnectionString">Connectionstring to the database</param>
    ''' <returns>false, if error occured</returns>
    Public Function AddEnvironmentServer(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, ByVal sDBDataSource As String, ByVal sDBPassword As String, ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, ByVal sConnectionString As String) As Boolean Implements IConfig.AddEnvironmentServer
        Try
            ' Same steps as AddEnvironmentLocal, applied to the server DataSet and list.
            m_dsEnvironmentsServer.Tables(DATATABLE_ENVIRONMENTS_SERVER).Rows.Add(sEnvironmentID, sEnvironmentName, sDBType, sDBDataSource, sDBPassword, sDBUserID, sDBInitialCatalog, sConnectionString)

            Dim m_EnvironmentServer As New modEnvironment
            m_EnvironmentServer.EnvironmentID = sEnvironmentID
            m_EnvironmentServer.EnvironmentName = sEnvironmentName
            m_EnvironmentServer.DBType = CInt(sDBType)
            m_EnvironmentServer.DBDataSource = sDBDataSource
            m_EnvironmentServer.DBPassword = sDBPassword
            m_EnvironmentServer.DBUserID = sDBUserID
            m_EnvironmentServer.DBInitialCatalog = sDBInitialCatalog
            m_EnvironmentServer.ConnectionString = sConnectionString
            m_EnvironmentServer.IsLocalEnvironment = False

            EnvironmentsServer.Add(m_EnvironmentServer)

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "AddEnvironmentServer", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Edit local environment
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to edit</param>
    ''' <param name="sEnvironmentName">New name of the environment to edit</param>
    ''' <param name="sDBType">New dbtype of the environment to edit</param>
    ''' <param name="sDBDataSource">New datasource of the environment to edit</param>
    ''' <param name="sDBPassword">New password to the database of the environment to edit</param>
    ''' <param name="sDBUserID">New userid to the database of the environment to edit</param>
    ''' <param name="sDBInitialCatalog">New initial catalog to the database of the environment to edit</param>
    ''' <param name="sConnectionString">New connectionstring to the database of the environment to edit</param>
    ''' <returns>false, if error occured</returns>
    Public Function EditEnvironmentLocal(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, ByVal sDBDataSource As String, ByVal sDBPassword As String, ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, ByVal sConnectionString As String) As Boolean Implements IConfig.EditEnvironmentLocal
        Try
            ' Every row with a matching ID is updated, so duplicate IDs all receive the new
            ' values. An unknown ID changes nothing and still returns True. Changes stay in memory
            ' until WriteEnvironmentLocalToXml saves them.
            For Each dRow As DataRow In m_dsEnvironmentsLocal.Tables(DATATABLE_ENVIRONMENTS_LOCAL).Rows
                If dRow(DATA_COLUMN_ENVIRONMENT_ID) = sEnvironmentID Then
                    dRow(DATA_COLUMN_ENVIRONMENT_NAME) = sEnvironmentName
                    dRow(DATA_COLUMN_DB_TYPE) = sDBType
                    dRow(DATA_COLUMN_DB_DATASOURCE) = sDBDataSource
                    dRow(DATA_COLUMN_DB_PASSWORD) = sDBPassword
                    dRow(DATA_COLUMN_DB_USERID) = sDBUserID
                    dRow(DATA_COLUMN_DB_INITIALCATALOG) = sDBInitialCatalog
                    dRow(DATA_COLUMN_DB_CONNECTIONSTRING) = sConnectionString
                End If
            Next

            ' The list objects are updated in place, so references held elsewhere see the new
            ' values. EnvironmentActive is a separate object filled by copying, so it is not
            ' refreshed here.
            For Each oEnv As modEnvironment In EnvironmentsLocal
                If oEnv.EnvironmentID = sEnvironmentID Then
                    oEnv.EnvironmentName = sEnvironmentName
                    oEnv.DBType = CInt(sDBType)
                    oEnv.DBDataSource = sDBDataSource
                    oEnv.DBPassword = sDBPassword
                    oEnv.DBUserID = sDBUserID
                    oEnv.DBInitialCatalog = sDBInitialCatalog
                    oEnv.ConnectionString = sConnectionString
                End If
            Next

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "EditEnvironmentLocal", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Edit server environment
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to edit</param>
    ''' <param name="sEnvironmentName">New name of the environment to edit</param>
    ''' <param name="sDBType">New dbtype of the environment to edit</param>
    ''' <param name="sDBDataSource">New datasource of the environment to edit</param>
    ''' <param name="sDBPassword">New password to the database of the environment to edit</param>
    ''' <param name="sDBUserID">New userid to the database of the environment to edit</param>
    ''' <param name="sDBInitialCatalog">New initial catalog to the database of the environment to edit</param>
    ''' <param name="sConnectionString">New connectionstring to the database of the environment to edit</param>
    ''' <returns>false, if error occured</returns>
    Public Function EditEnvironmentServer(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal sDBType As String, ByVal sDBDataSource As String, ByVal sDBPassword As String, ByVal sDBUserID As String, ByVal sDBInitialCatalog As String, ByVal sConnectionString As String) As Boolean Implements IConfig.EditEnvironmentServer
        Try
            ' Same rules as EditEnvironmentLocal, applied to the server DataSet and list.
            For Each dRow As DataRow In m_dsEnvironmentsServer.Tables(DATATABLE_ENVIRONMENTS_SERVER).Rows
                If dRow(DATA_COLUMN_ENVIRONMENT_ID) = sEnvironmentID Then
                    dRow(DATA_COLUMN_ENVIRONMENT_NAME) = sEnvironmentName
                    dRow(DATA_COLUMN_DB_TYPE) = sDBType
                    dRow(DATA_COLUMN_DB_DATASOURCE) = sDBDataSource
                    dRow(DATA_COLUMN_DB_PASSWORD) = sDBPassword
                    dRow(DATA_COLUMN_DB_USERID) = sDBUserID
                    dRow(DATA_COLUMN_DB_INITIALCATALOG) = sDBInitialCatalog
                    dRow(DATA_COLUMN_DB_CONNECTIONSTRING) = sConnectionString
                End If
            Next

            For Each oEnv As modEnvironment In EnvironmentsServer
                If oEnv.EnvironmentID = sEnvironmentID Then
                    oEnv.EnvironmentName = sEnvironmentName
                    oEnv.DBType = CInt(sDBType)
                    oEnv.DBDataSource = sDBDataSource
                    oEnv.DBPassword = sDBPassword
                    oEnv.DBUserID = sDBUserID
                    oEnv.DBInitialCatalog = sDBInitialCatalog
                    oEnv.ConnectionString = sConnectionString
                End If
            Next

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "EditEnvironmentServer", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Remove local environment
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to remove</param>
    ''' <returns>false, if error occured</returns>
    Public Function RemoveEnvironmentLocal(ByVal sEnvironmentID As String) As Boolean Implements IConfig.RemoveEnvironmentLocal
        Try
            ' Only the first row with a matching ID is removed, and the loop stops right after the
            ' collection changes. An unknown ID removes nothing and still returns True.
            For Each dRow As DataRow In m_dsEnvironmentsLocal.Tables(DATATABLE_ENVIRONMENTS_LOCAL).Rows
                If dRow(DATA_COLUMN_ENVIRONMENT_ID) = sEnvironmentID Then
                    m_dsEnvironmentsLocal.Tables(DATATABLE_ENVIRONMENTS_LOCAL).Rows.Remove(dRow)
                    Exit For
                End If
            Next

            ' Exit For is required: continuing a For Each over a List after Remove would throw
            ' InvalidOperationException on the next step.
            For Each oEnv As modEnvironment In EnvironmentsLocal
                If oEnv.EnvironmentID = sEnvironmentID Then
                    EnvironmentsLocal.Remove(oEnv)
                    Exit For
                End If
            Next

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "RemoveEnvironmentLocal", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Remove server environment
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to remove</param>
    ''' <returns>false, if error occured</returns>
    Public Function RemoveEnvironmentServer(ByVal sEnvironmentID As String) As Boolean Implements IConfig.RemoveEnvironmentServer
        Try
            ' Same first-match removal as the local version, on the server table.
            For Each dRow As DataRow In m_dsEnvironmentsServer.Tables(DATATABLE_ENVIRONMENTS_SERVER).Rows
                If dRow(DATA_COLUMN_ENVIRONMENT_ID) = sEnvironmentID Then
                    m_dsEnvironmentsServer.Tables(DATATABLE_ENVIRONMENTS_SERVER).Rows.Remove(dRow)
                    Exit For
                End If
            Next

            ' Exit For is required here too, because the list has just been changed.
            For Each oEnv As modEnvironment In EnvironmentsServer
                If oEnv.EnvironmentID = sEnvironmentID Then
                    EnvironmentsServer.Remove(oEnv)
                    Exit For
                End If
            Next

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "RemoveEnvironmentServer", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Set environment as active environment
    ''' </summary>
    ''' <param name="sEnvironmentID">ID of the environment to set as active environment</param>
    ''' <param name="bIsLocalEnvironment">TRUE if sEnvironmentID is a local environment, FALSE if sEnvironmentID is a server environment</param>
    ''' <returns>false, if error occured</returns>
    Public Function SetEnvironmentActive(ByVal sEnvironmentID As String, ByVal bIsLocalEnvironment As Boolean) As Boolean Implements IConfig.SetEnvironmentActive
        Try
            ' Gets the shared cryptography instance used below to decrypt the stored password.
            Dim oCrypt As ch.daltador.utils.Cryptography.ICryptography = ch.daltador.utils.Cryptography.clsCryptographyInit.GetInstance()
            Dim tableName As String = ""
            ' Chooses the DataSet by the flag and keeps a reference to it in dsActiveEnvironment.
            ' If the matching Read method never loaded that DataSet, the table access below throws
            ' and False is returned.
            If bIsLocalEnvironment Then
                Me.dsActiveEnvironment = m_dsEnvironmentsLocal
                tableName = DATATABLE_ENVIRONMENTS_LOCAL
            Else
                Me.dsActiveEnvironment = m_dsEnvironmentsServer
                tableName = DATATABLE_ENVIRONMENTS_SERVER
            End If

            ' The first row with the ID is copied field by field into the existing
            ' EnvironmentActive object. When no row matches, EnvironmentActive keeps its previous
            ' values and the method still returns True.
            For Each dRow As DataRow In dsActiveEnvironment.Tables(tableName).Rows
                If dRow(DATA_COLUMN_ENVIRONMENT_ID) = sEnvironmentID Then
                    EnvironmentActive.EnvironmentName = dRow(DATA_COLUMN_ENVIRONMENT_NAME)
                    EnvironmentActive.EnvironmentID = dRow(DATA_COLUMN_ENVIRONMENT_ID)
                    EnvironmentActive.DBType = CInt(dRow(DATA_COLUMN_DB_TYPE))
                    EnvironmentActive.DBDataSource = dRow(DATA_COLUMN_DB_DATASOURCE)
                    EnvironmentActive.DBUserID = dRow(DATA_COLUMN_DB_USERID)
                    EnvironmentActive.DBInitialCatalog = dRow(DATA_COLUMN_DB_INITIALCATALOG)
                    EnvironmentActive.ConnectionString = dRow(DATA_COLUMN_DB_CONNECTIONSTRING)

                    'Decrypt password of current environment
                    Dim dbPassword As String = dRow(DATA_COLUMN_DB_PASSWORD)

                    ' An empty stored password stays empty and is not passed to DecryptString. Any
                    ' other value is decrypted, so stored passwords must be in a form
                    ' DecryptString accepts.
                    If dbPassword = "" Then
                        EnvironmentActive.DBPassword = ""
                    Else
                        EnvironmentActive.DBPassword = oCrypt.DecryptString(dbPassword)
                    End If
                    EnvironmentActive.IsLocalEnvironment = bIsLocalEnvironment

                    Exit For
                End If
            Next

            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "SetEnvironmentActive", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Private function which allows to read datasets from xml files
    ''' </summary>
    ''' <param name="filePath">File path of the xml file, e.g. "E:\config\mapping_xyz_FIXED.xml"</param>
    ''' <param name="dsName">Name of the dataset to create, e.g. "mapping"</param>
    ''' <returns>Dataset based on the xml file. If error occured, Nothing is returned</returns>
    Private Function FromXml(ByVal filePath As String, ByVal dsName As String) As System.Data.DataSet
        Try
            ' The DataSet takes the name dsName, and ReadXml infers its tables and columns from
            ' the XML.
            Dim ds As New System.Data.DataSet(dsName)
            Dim settings As New System.Xml.XmlReaderSettings()
            ' With Prohibit, the reader throws when it meets a DTD, and a Nothing resolver stops
            ' external resources from being fetched. Such files end in the Catch, and Nothing is
            ' returned.
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            ' Using closes the reader, and with it the file, even when ReadXml throws.
            Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(filePath, settings)
                ds.ReadXml(reader)
            End Using

            Return ds

        Catch exp As Exception
            ' Callers test for Nothing to detect a failed read.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "FromXml", "", True, m_ILogError, exp)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Private function which allows to write datasets to xml files
    ''' </summary>
    ''' <param name="filePath">File path of the xml file, e.g. "E:\config\mapping_xyz_FIXED.xml"</param>
    ''' <returns>true, if dataset was written successfully</returns>
    Private Function ToXml(ByVal filePath As String, ByVal ds As DataSet) As Boolean
        Try
            ' WriteXml with a path overwrites the file and writes only the data, with no inline
            ' schema, so the next FromXml infers the structure again.
            ds.WriteXml(filePath)
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "ToXml", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The setter replaces the object that SetEnvironmentActive fills. If Nothing is set, that
    ''' method throws on its first matching row and returns False.
    ''' </summary>
    Public Property EnvironmentActive() As modEnvironment Implements IConfig.EnvironmentActive
        Get
            Return m_EnvironmentActive
        End Get
        Set(ByVal value As modEnvironment)
            m_EnvironmentActive = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the list object itself, so callers that change it change this instance's state
    ''' directly, without touching the DataSet.
    ''' </summary>
    Public Property EnvironmentsLocal() As List(Of modEnvironment) Implements IConfig.EnvironmentsLocal
        Get
            Return m_EnvironmentsLocal
        End Get
        Set(ByVal value As List(Of modEnvironment))
            m_EnvironmentsLocal = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the server list object itself, with the same effect as EnvironmentsLocal.
    ''' </summary>
    Public Property EnvironmentsServer() As List(Of modEnvironment) Implements IConfig.EnvironmentsServer
        Get
            Return m_EnvironmentsServer
        End Get
        Set(ByVal value As List(Of modEnvironment))
            m_EnvironmentsServer = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the same field that the startup read fills; replacing the DataSet changes what
    ''' WriteStartUpConfigToXml edits and saves.
    ''' </summary>
    Public Property dsStartUpConfig() As DataSet
        Get
            Return m_dsStartUpConfig
        End Get
        Set(ByVal value As DataSet)
            m_dsStartUpConfig = value
        End Set
    End Property

    ''' <summary>
    ''' Set by SetEnvironmentActive to one of the two environment DataSets.
    ''' </summary>
    Public Property dsActiveEnvironment() As DataSet
        Get
            Return m_dsActiveEnvironment
        End Get
        Set(ByVal value As DataSet)
            m_dsActiveEnvironment = value
        End Set
    End Property

    ''' <summary>
    ''' Returns only the bare file name, so it resolves against the current directory unless a
    ''' caller joins it to a path.
    ''' </summary>
    Public Function GetStandardModelDatabasePath() As String Implements IConfig.GetStandardModelDatabasePath
        Try
            Return FILENAME_MODEL_DATABASE

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsConfig", "GetStandardModelDatabasePath", "", True, m_ILogError, ex)
            Return ""

        End Try
    End Function

End Class
End Namespace
