' Queries local printers through WMI, where the "." host means the local machine, to read the
' default printer, set it by name, or list all names in a one-column DataTable; it also estimates
' text height. Each WMI method opens its own service connection, so the calls share no state and
' can run in any order.
Namespace SendMail
Public Class Class_h_print

    ''' <summary>
    ''' Returns the name of the last default printer the query yields, or an empty string if there
    ''' is none; WMI errors are not caught here and reach the caller.
    ''' </summary>
    Public Shared Function printer_get_default() As String
        Dim vdruckername As String = ""

        Dim ComputerName As String = "."
        Dim objWMIService As Object
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ComputerName & "\root\cimv2")
        Dim colInstalledPrinters As Object
        colInstalledPrinters = objWMIService.ExecQuery("Select * from Win32_Printer where default = true")

        Dim objPrinter As Object
        For Each objPrinter In colInstalledPrinters
            vdruckername = objPrinter.name
        Next

        Return vdruckername
    End Function
    Public Shared Sub printer_set_default(ByVal xdruckername As String)
        Try
            Dim ComputerName As String = "."
            Dim objWMIService As Object
            objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ComputerName & "\root\cimv2")
            Dim colInstalledPrinters As Object
            ' Doubles backslashes and escapes single quotes for the WQL literal, so \\srv\Laser
            ' becomes \\\\srv\\Laser; a name that matches no printer leaves the default unchanged,
            ' and errors are swallowed.
            Dim vname_wql As String = Replace(Replace(xdruckername, "\", "\\"), "'", "\'")
            colInstalledPrinters = objWMIService.ExecQuery("Select * from Win32_Printer where name = '" & vname_wql & "'")
            Dim objPrinter As Object
            For Each objPrinter In colInstalledPrinters
                objPrinter.SetDefaultPrinter()
            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing both when no printer exists and when the query fails, so callers cannot tell
    ''' the two apart; otherwise it returns one row per printer.
    ''' </summary>
    Public Shared Function printer_list() As DataTable
        Dim vReturnDT As DataTable = Nothing
        Dim vPrinterDT As New DataTable
        vPrinterDT.TableName = "Drucker"

        Dim vDC As DataColumn = New DataColumn()
        With vDC
            .ColumnName = "Drucker"
            .DataType = Type.GetType("System.String")
            .AllowDBNull = True
            .MaxLength = 250
        End With
        vPrinterDT.Columns.Add(vDC)

        Try
            Dim ComputerName As String = "."
            Dim objWMIService As Object
            objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ComputerName & "\root\cimv2")
            Dim colInstalledPrinters As Object = objWMIService.ExecQuery _
                   ("Select * from Win32_Printer")

            Dim objPrinter As Object
            If colInstalledPrinters.count > 0 Then
                For Each objPrinter In colInstalledPrinters
                    Dim vreihe As DataRow = vPrinterDT.NewRow
                    vreihe.Item("drucker") = objPrinter.name
                    vPrinterDT.Rows.Add(vreihe)
                Next
                vReturnDT = vPrinterDT
            End If
        Catch ex As Exception
            vReturnDT = Nothing
        End Try

        Return vReturnDT
    End Function

    ''' <summary>
    ''' Estimates wrapped height as line count times line height: width 250 in a box of 100 with
    ''' height 12 gives 2.5 × 12 = 30.
    ''' </summary>
    Public Shared Function textbox_height(ByVal S As System.Drawing.SizeF, ByVal B As Double) As Double
        If S.Width > B Then
            Return S.Width / B * S.Height
        Else
            Return S.Height
        End If
    End Function

End Class
End Namespace
