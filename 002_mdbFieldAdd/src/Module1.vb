Imports System
Imports System.Runtime.InteropServices
Imports System.Text

Module Module1

    ''' <summary>
    ''' Auto picks the Unicode entry point on NT-based Windows, and nSize counts characters, not
    ''' bytes.
    ''' </summary>
    Declare Auto Function GetPrivateProfileString Lib "kernel32" _
    (ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, _
     ByVal lpDefault As String, _
     ByVal lpReturnedString As StringBuilder, _
     ByVal nSize As UInteger, _
     ByVal lpFileName As String) _
     As UInteger


End Module
