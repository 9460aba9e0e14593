Namespace Xml.Common

    ''' <summary>
    ''' Common contract of the XML-backed settings classes (configuration and languages).
    ''' </summary>
    Public Interface IXml

        Function WriteToXml(ByRef dsDataset As System.Data.DataSet) As Boolean

    End Interface

End Namespace
