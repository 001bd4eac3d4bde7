' Stand-in for the programs that the launcher starts: the main program (Cobra Show Creator.exe) and
' the Flash Player installer (install_flash_player.exe), served under both names. Started, it appends
' "<its file name> ran" to ran.log beside itself. Started as install_flash_player.exe it also
' registers a stand-in Flash control, as the installer would, so that the launcher finds Flash.
Imports System.IO
Imports Microsoft.Win32

Module Program

    Private Const FlashClassId As String = "{5F0E6C7A-7C9E-4B3E-9F4A-2D1C3B4A5E60}"

    Sub Main()
        Dim location As String = Reflection.Assembly.GetEntryAssembly().Location.Replace("\", "/")
        Dim name As String = Path.GetFileName(location)
        Dim folder As String = Path.GetDirectoryName(location)

        If name.ToLower() = "install_flash_player.exe" Then
            Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey("ShockwaveFlash.ShockwaveFlash\CLSID")
                key.SetValue("", FlashClassId)
            End Using
            Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\CLSID\" & FlashClassId & "\InprocServer32")
                key.SetValue("", Path.Combine(folder, "Flash.ocx"))
            End Using
        End If

        File.AppendAllText(Path.Combine(folder, "ran.log"), name & " ran" & Environment.NewLine)
        Console.WriteLine(name & " ran")
    End Sub

End Module
