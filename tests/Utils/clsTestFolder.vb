' The 007 classes are singletons that find files through the current directory, so the tests
' must not run in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the test classes: a fresh temp folder as current directory, restored and deleted on
''' Dispose.
''' </summary>
Public MustInherit Class clsTestFolder
    Implements IDisposable

    Protected ReadOnly m_sFolder As String
    Private ReadOnly m_sOldDirectory As String

    Protected Sub New()
        m_sOldDirectory = Directory.GetCurrentDirectory()
        m_sFolder = Path.Combine(Path.GetTempPath(), Me.GetType().Name & "_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_sFolder)
        Directory.SetCurrentDirectory(m_sFolder)
    End Sub

    Protected Function WriteFile(ByVal sName As String, ByVal sXml As String) As String
        Dim sPath As String = Path.Combine(m_sFolder, sName)
        File.WriteAllText(sPath, sXml)
        Return sPath
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(m_sOldDirectory)
        Directory.Delete(m_sFolder, True)
    End Sub

End Class
