' Declares the Win32 GetPrivateProfileString import used by InitialValues; Auto lets the runtime
' bind to the ANSI or Unicode entry point, and the return value counts characters copied.
Imports System
Imports System.Runtime.InteropServices
Imports System.Text

Module Module1

    Declare Auto Function GetPrivateProfileString Lib "kernel32" _
    (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, _
     ByVal lpReturnedString As StringBuilder, _
     ByVal nSize As UInteger, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) _
     As UInteger


End Module
