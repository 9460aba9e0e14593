Imports System.Runtime.InteropServices

Namespace Divers
Public Class clsUNC
  ''' <summary>
  ''' Size in bytes of the unmanaged buffer allocated on each call. It is passed by reference, so
  ''' the API call can change it for later calls.
  ''' </summary>
  Private bufSize As Integer = 10000 ' 10kbyte
  Private lpBuffer As IntPtr

  Public Enum INFO_LEVEL
    UNIVERSAL_NAME_INFO_LEVEL = &H1
    REMOTE_NAME_INFO_LEVEL = &H2
  End Enum

  ''' <summary>
  ''' CharSet.Auto on both the import and the struct keeps the string width the same on both sides.
  ''' </summary>
  <DllImport("mpr.dll", EntryPoint:="WNetGetUniversalName", CharSet:=CharSet.Auto)> _
  Private Shared Function GetUName(ByVal Path As String, ByVal outName As INFO_LEVEL, ByVal bObj As IntPtr, ByRef bSize As Integer) As Integer
  End Function

  ''' <summary>
  ''' GetUnivseralName asks the network provider for the UNC form of a path. It returns "" for any
  ''' nonzero result code or any exception.
  ''' </summary>
  Public Function GetUnivseralName(ByVal path As String) As String
    Dim uni As New UNIVERSAL_NAME_INFO()
    GetUnivseralName = ""
    Try
      lpBuffer = Marshal.AllocHGlobal(bufSize)
      Dim s As String = path
      Dim retVal As Integer = GetUName(s, INFO_LEVEL.UNIVERSAL_NAME_INFO_LEVEL, lpBuffer, bufSize)
      If retVal = 0 Then
        ' The struct's string fields point into lpBuffer, so they must be copied out here, before
        ' the Finally block frees the buffer.
        Marshal.PtrToStructure(lpBuffer, uni)
        GetUnivseralName = uni.UniversalName.ToString
      ElseIf retVal = &H8CA Then
        GetUnivseralName = ""
      End If
    Catch ex As Exception
    Finally
      Marshal.FreeHGlobal(lpBuffer)
    End Try
  End Function
End Class

<Serializable(), _
            StructLayout(LayoutKind.Sequential, _
            CharSet:=CharSet.Auto)> _
        Friend Class UNIVERSAL_NAME_INFO
  <MarshalAs(UnmanagedType.LPTStr)> _
  Public UniversalName As String  'pointer to string
  <MarshalAs(UnmanagedType.LPTStr)> _
  Public ConnectionName As String 'pointer to string
  <MarshalAs(UnmanagedType.LPTStr)> _
  Public RemainingPath As String
End Class
End Namespace
