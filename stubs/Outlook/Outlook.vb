' Stand-in for Outlook: not Outlook, but a plain replacement that lets Class_sendmail.send_outlook
' run where Outlook is missing. CreateObject("Outlook.Application") finds Application by its
' ProgId. It holds only the members that send_outlook calls; send and display write the mail item
' to standard output. The accounts are the names in the environment variable OUTLOOK_ACCOUNTS,
' separated by ';'.
Imports System.Runtime.InteropServices

Namespace Outlook

<ProgId("Outlook.Application")>
Public Class Application
    Public ReadOnly Property Session As New [NameSpace]

    Public Function CreateItem(ByVal xtyp As Integer) As MailItem
        Return New MailItem
    End Function
End Class

Public Class [NameSpace]
    Public Function Accounts() As List(Of Account)
        Dim xlist As New List(Of Account)
        For Each xname As String In Split(Environment.GetEnvironmentVariable("OUTLOOK_ACCOUNTS") & "", ";")
            If Trim(xname) <> "" Then xlist.Add(New Account With {.DisplayName = Trim(xname)})
        Next
        Return xlist
    End Function
End Class

Public Class Account
    Public Property DisplayName As String
End Class

Public Class Recipient
    Public Property Name As String
    ' 1 To, 2 CC, 3 BCC
    Public Property Type As Integer = 1
End Class

Public Class Recipients
    Public ReadOnly Items As New List(Of Recipient)

    Public Function Add(ByVal xname As String) As Recipient
        Dim xr As New Recipient With {.Name = xname}
        Items.Add(xr)
        Return xr
    End Function
End Class

Public Class Attachments
    Public ReadOnly Items As New List(Of String)

    Public Sub Add(ByVal xpath As String)
        Items.Add(xpath)
    End Sub
End Class

Public Class MailItem
    Public Property SendUsingAccount As Account
    Public ReadOnly Property Recipients As New Recipients
    Public ReadOnly Property Attachments As New Attachments
    Public Property Subject As String = ""
    Public Property BodyFormat As Integer
    Public Property Body As String = ""
    ' 1 normal, 2 high
    Public Property Importance As Integer = 1

    Public Sub Send()
        Write("sent")
    End Sub

    Public Sub Display()
        Write("displayed")
    End Sub

    Private Sub Write(ByVal xaction As String)
        Console.WriteLine("Outlook mail item " & xaction)
        If SendUsingAccount IsNot Nothing Then Console.WriteLine("Account: " & SendUsingAccount.DisplayName)
        For Each xr As Recipient In Recipients.Items
            Console.WriteLine("Recipient (type " & xr.Type & "): " & xr.Name)
        Next
        Console.WriteLine("Subject: " & Subject)
        Console.WriteLine("BodyFormat: " & BodyFormat)
        Console.WriteLine("Body: " & Body)
        Console.WriteLine("Importance: " & Importance)
        For Each xa As String In Attachments.Items
            Console.WriteLine("Attachment: " & xa)
        Next
    End Sub
End Class

End Namespace
