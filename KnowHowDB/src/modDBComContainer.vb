' Bundles one database command: its command text, a parameter list, counters for changed rows and
' results, an error text, a cancel flag and a data reader. The parameter list is created up front
' so parameters can be added at once; the counters start at 0 and the strings at "".
' NumberOfResultsCommandText and NumberOfResultsReturnValue form a second text-and-count pair,
' kept apart from CommandText and NumberOfModifiedRowsReturnValue.
Imports System
Imports System.Collections.Generic

Public Class modDBComContainer

    Private m_CommandText As String = ""
    Public Property CommandText() As String
        Get
            Return m_CommandText
        End Get
        Set(ByVal value As String)
            m_CommandText = value
        End Set
    End Property
    ''' <summary>
    ''' Created with New, so on a fresh container ParameterValues is an empty list, never Nothing;
    ''' the setter still allows replacing it, including with Nothing.
    ''' </summary>
    Private m_ParameterValues As New List(Of modDBParameter)
    Public Property ParameterValues() As List(Of modDBParameter)
        Get
            Return m_ParameterValues
        End Get
        Set(ByVal value As List(Of modDBParameter))
            m_ParameterValues = value
        End Set
    End Property
    Private m_NumberOfModifiedRowsReturnValue As Integer = 0
    Public Property NumberOfModifiedRowsReturnValue() As Integer
        Get
            Return m_NumberOfModifiedRowsReturnValue
        End Get
        Set(ByVal value As Integer)
            m_NumberOfModifiedRowsReturnValue = value
        End Set
    End Property
    Private m_ErrorMessage As String = ""
    Public Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
        Set(ByVal value As String)
            m_ErrorMessage = value
        End Set
    End Property
    ''' <summary>
    ''' Only a stored flag: nothing in this class reads it or stops any work when it becomes True.
    ''' </summary>
    Private m_CancelJob As Boolean = False
    Public Property CancelJob() As Boolean
        Get
            Return m_CancelJob
        End Get
        Set(ByVal value As Boolean)
            m_CancelJob = value
        End Set
    End Property
    ''' <summary>
    ''' Holds only a reference to the reader; this class never closes or disposes it, so that stays
    ''' with whoever opened it.
    ''' </summary>
    Private m_DataReader As System.Data.Common.DbDataReader = Nothing
    Public Property DataReader() As System.Data.Common.DbDataReader
        Get
            Return m_DataReader
        End Get
        Set(ByVal value As System.Data.Common.DbDataReader)
            m_DataReader = value
        End Set
    End Property
    Private m_NumberOfResultsReturnValue As Integer = 0
    Public Property NumberOfResultsReturnValue() As Integer
        Get
            Return m_NumberOfResultsReturnValue
        End Get
        Set(ByVal value As Integer)
            m_NumberOfResultsReturnValue = value
        End Set
    End Property
    Private m_NumberOfResultsCommandText As String = ""
    Public Property NumberOfResultsCommandText() As String
        Get
            Return m_NumberOfResultsCommandText
        End Get
        Set(ByVal value As String)
            m_NumberOfResultsCommandText = value
        End Set
    End Property
End Class
