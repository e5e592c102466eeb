Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

' The tests share the program's form and its module state, and start the program as processes
' that count each other: they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Debian's aiosmtpd on 127.0.0.1 and a free port, through tests/smtp_server.py, storing each
''' message in a maildir; with tls it requires STARTTLS and takes any login.
''' </summary>
Public Class SmtpServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly server As Process

    Public Sub New(Optional tls As Boolean = False)
        Directory.CreateDirectory(Folder)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_server.py")
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3", script & " " & Port & " mail" & If(tls, " --tls", "")) With {
            .UseShellExecute = False, .WorkingDirectory = Folder})
        For i = 1 To 200
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Function Mails() As String()
        Return Directory.GetFiles(Path.Combine(Folder, "mail", "new")).Select(Function(x) File.ReadAllText(x)).ToArray()
    End Function

    Public Function WaitMail() As String
        For i = 1 To 200
            If Mails().Length > 0 Then Return Mails()(0)
            Thread.Sleep(100)
        Next
        Throw New TimeoutException("no mail arrived")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' A copy of the built program in a temporary folder, started as a user starts it.
''' </summary>
Public Class ProgramCopy
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly started As New List(Of Process)

    Public Sub New(Optional ini As String = Nothing)
        Directory.CreateDirectory(Folder)
        Dim built = AppDomain.CurrentDomain.BaseDirectory
        For Each x In Directory.GetFiles(built, "*.dll").Concat(Directory.GetFiles(built, "sendmail.exe*"))
            File.Copy(x, Path.Combine(Folder, Path.GetFileName(x)))
        Next
        If ini IsNot Nothing Then File.WriteAllText(Path.Combine(Folder, "sendmail.exe.ini"), ini)
    End Sub

    Public Function Start(args As String) As Process
        Dim p = Process.Start(New ProcessStartInfo("mono", "sendmail.exe " & args) With {.UseShellExecute = False, .WorkingDirectory = Folder})
        started.Add(p)
        Return p
    End Function

    ''' <summary>Runs the program to its end and returns its exit code.</summary>
    Public Function Run(args As String) As Integer
        Dim p = Start(args)
        If Not p.WaitForExit(60000) Then Throw New TimeoutException("sendmail.exe did not end")
        Return p.ExitCode
    End Function

    Public ReadOnly Property Log As String
        Get
            Dim x = Path.Combine(Folder, "sendmail.log")
            Return If(File.Exists(x), File.ReadAllText(x), "")
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In started
            If Not p.HasExited Then p.Kill()
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' Each test gets a new form as the program's f, with the fade-in stopped, and a log file of its
''' own, as main sets it.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Allgemein.f = New start
        Allgemein.f.Timer_start.Enabled = False
        Allgemein.vsilent = True
        Allgemein.vmail_start_seconds = 6
        Allgemein.vlog_file = True
        Allgemein.vlog_file_name = Path.Combine(Folder, "sendmail.log")
    End Sub

    Protected ReadOnly Property Log As String
        Get
            Return If(File.Exists(Allgemein.vlog_file_name), File.ReadAllText(Allgemein.vlog_file_name), "")
        End Get
    End Property

    ''' <summary>Fills the fields that a complete SMTP mail needs.</summary>
    Protected Shared Sub Fill(port As String, subject As String)
        With Allgemein.f
            .smtp_server.Text = "127.0.0.1"
            .smtp_server_port.Text = port
            .smtp_from.Text = "me@example.com"
            .smtp_to.Text = "a@example.com"
            .mail_subject.Text = subject
            .mail_body.Text = "Hello"
        End With
    End Sub

    ''' <summary>Clicks a control as the user does, whether the form is shown or not.</summary>
    Protected Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Lets the form's timers run for the given time, or until the condition holds.</summary>
    Protected Shared Sub Pump(seconds As Double, Optional until As Func(Of Boolean) = Nothing)
        Dim ende = DateTime.Now.AddSeconds(seconds)
        Do While DateTime.Now < ende AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Answers the next message box with Yes, as the user would.</summary>
    Protected Shared Sub AnswerYes()
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim yes = Application.OpenForms.Cast(Of Form).SelectMany(Function(x) x.Controls.Cast(Of Control)).
                                   FirstOrDefault(Function(c) TypeOf c Is Button AndAlso {"Yes", "Ja"}.Contains(c.Text.Replace("&", "")))
                               If yes IsNot Nothing Then
                                   t.Stop()
                                   CType(yes, Button).PerformClick()
                               End If
                           End Sub
        t.Start()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Allgemein.f.Dispose()
        Directory.Delete(Folder, True)
    End Sub
End Class
