Imports Microsoft.Win32

''' <summary>
''' A file type for the current user's registry classes: the extension names the type, and the
''' type holds its description and the commands that open the file.
''' </summary>
Public Class FileAssociation
    Public Extension As String = ""
    Public ContentType As String = ""
    Public FullName As String = ""
    Public ProperName As String = ""
    Private commands As New Dictionary(Of String, String)

    Public Sub AddCommand(ByVal verb As String, ByVal command As String)
        commands(verb) = command
    End Sub

    ' Writes Software\Classes\.[Extension] and Software\Classes\[ProperName] for the current user.
    Public Sub Create()
        Using classes As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes")
            Using ext As RegistryKey = classes.CreateSubKey("." & Extension)
                ext.SetValue("", ProperName)
                ext.SetValue("Content Type", ContentType)
            End Using
            Using fileType As RegistryKey = classes.CreateSubKey(ProperName)
                fileType.SetValue("", FullName)
                For Each verb As String In commands.Keys
                    Using command As RegistryKey = fileType.CreateSubKey("shell\" & verb & "\command")
                        command.SetValue("", commands(verb))
                    End Using
                Next
            End Using
        End Using
    End Sub
End Class
