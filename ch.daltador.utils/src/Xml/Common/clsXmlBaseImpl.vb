Namespace Xml.Common

    ''' <summary>
    ''' Base of the XML-backed settings classes. The subclasses keep their own files and write
    ''' them through their own functions, so the common WriteToXml only reports success.
    ''' </summary>
    Public MustInherit Class clsXmlBaseImpl
        Implements IXml

        Protected Sub New()
        End Sub

        Public Overridable Function WriteToXml(ByRef dsDataset As System.Data.DataSet) As Boolean Implements IXml.WriteToXml
            Return True
        End Function

    End Class

End Namespace
