' Reads and writes the single Seshu string under HKLM\SOFTWARE\BriteVan. The reader falls back to
' a fixed default when the key is absent. The writer creates the key if needed and copies the
' saved value into Module1.FreeNameSeshu. Both show exceptions in a message box instead of passing
' them on.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports BriteVan.Module1
Imports BriteVan.InitialValues

Friend Class RegistryCommand
    'レジストリコマンド


    '　レジストリ呼び出し
    Shared Function RegKeyRead()

        Dim RegistryString As String

        RegistryString = ""
        Try
            Dim objSeshu As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\BriteVan", False)

            If (objSeshu Is Nothing) Then
                ' Only an absent key gives this default; a key without a Seshu value gives Nothing
                ' from GetValue instead.
                RegKeyRead = "施主"
                Exit Function
            Else
                Dim strSeshu As String = objSeshu.GetValue("Seshu")

                RegistryString = strSeshu
                objSeshu.Close()

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' After a caught exception RegistryString is still empty, so the caller gets an empty
        ' string.
        RegKeyRead = RegistryString

    End Function


    '施主レジストリ押し込んで
    Shared Function RegisterRegistryKey(ByVal Seshu As String)
        Dim objSeshu As RegistryKey
        Try
            ' The key is made when it is missing, so the first save is written too.
            objSeshu = Registry.LocalMachine.CreateSubKey("SOFTWARE\BriteVan")
            If (objSeshu Is Nothing) Then
            Else
                Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\BriteVan")
                objKey.SetValue("Seshu", Seshu)
                objKey.Close()
                objSeshu.Close()

                ' Reached only after SetValue succeeded, so the shared copy never holds a value
                ' that failed to save.
                Module1.FreeNameSeshu = Seshu
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
End Class
