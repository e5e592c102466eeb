' Reads facts about the machine, the user and the operating system for the rest of the program.
' The functions without an As clause return Object and fall back to an empty string when the call
' throws. The folder functions pass values straight through from the runtime or from environment
' variables. Domainname reuses computer to tell a domain account from a local one, and
' Process_is_running counts running processes by name, with extra handling for programs hosted by
' the Mono runtime.
Namespace SendMail
Public Class Class_h_environment


    Public Shared Function computer()
        Try
            computer = My.Computer.Name
        Catch ex As Exception
            computer = ""
        End Try
    End Function
    Public Shared Function User()
        Try
            User = Environment.UserName
        Catch ex As Exception
            User = ""
        End Try
    End Function
    Public Shared Function OSVersion()
        Try
            ' The result is the OperatingSystem object itself, boxed as Object, while the failure
            ' case returns a String, so callers can get either type.
            OSVersion = Environment.OSVersion
        Catch ex As Exception
            OSVersion = ""
        End Try
    End Function
    Public Shared Function specialfolder_temp() As String
        specialfolder_temp = System.IO.Path.GetTempPath
    End Function
    Public Shared Function specialfolder_system32() As String
        specialfolder_system32 = Environment.GetFolderPath(Environment.SpecialFolder.System)
    End Function
    Public Shared Function specialfolder_userprofile() As String
        specialfolder_userprofile = Environment.GetEnvironmentVariable("userprofile")
    End Function
    Public Shared Function specialfolder_windir() As String
        specialfolder_windir = Environment.GetEnvironmentVariable("windir")
    End Function
    Public Shared Function specialfolder_ProgramFiles_x86() As String
        ' GetEnvironmentVariable returns Nothing when the variable is not set, as with this one on
        ' 32-bit Windows. None of these folder functions catches exceptions.
        specialfolder_ProgramFiles_x86 = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
    End Function
    Public Shared Function specialfolder_ProgramFiles() As String
        specialfolder_ProgramFiles = Environment.GetEnvironmentVariable("ProgramFiles")
    End Function
    Public Shared Function Domainname()
        Try
            Dim xdomain As String
            xdomain = Environment.UserDomainName
            ' For a local account the domain name equals the computer name, so an empty result
            ' means the user is not in a domain.
            If xdomain = computer() Then
                Domainname = ""
            Else
                Domainname = xdomain
            End If
        Catch ex As Exception
            Domainname = ""
        End Try
    End Function
    Public Shared Function Process_is_running(ByVal xprocess_name As String) As Integer
        '-----------------------------------------------------------------------------
        'Description: Prüft ob Prozess mit Name xprocess_name aktiv ist
        'Return:      Anzahl von aktivierten Instanzen des Prozesses
        '-----------------------------------------------------------------------------
        Dim xi As Integer, xanz As Integer = 0, ptarray() As Process
        ptarray = Process.GetProcesses
        For xi = 0 To ptarray.Length - 1
            ' A process that ends, or cannot be read, while its name is read is skipped.
            Try
                ' The comparison ignores case, and ProcessName carries no .exe suffix, so pass the
                ' name without an extension; for example, sendmail matches SendMail.
                If LCase(xprocess_name) = LCase(ptarray(xi).ProcessName) Then
                    xanz += 1
                ElseIf LCase(ptarray(xi).ProcessName) Like "mono*" Then
                    ' Under Mono another program is named after the runtime; the program file that it
                    ' runs stands on its command line.
                    Dim xexe As String = Array.Find(Split(IO.File.ReadAllText("/proc/" & ptarray(xi).Id & "/cmdline"), vbNullChar), Function(x) LCase(x) Like "*.exe")
                    If LCase(Class_h_file.filename_without_extension_get(xexe)) = LCase(xprocess_name) Then xanz += 1
                End If
            Catch ex As Exception
            End Try
        Next
        Return xanz
    End Function
End Class
End Namespace
