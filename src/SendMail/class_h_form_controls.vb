' Gathers helpers for WinForms controls: reading a text box with a fallback value, filling month
' and week lookup tables for combo boxes, and drawing borders and rounded outlines from Paint
' handlers. The drawing helpers draw on the Graphics of the PaintEventArgs passed in, so the
' coordinates they use must fit that surface. The two table builders are instance methods,
' reachable through an instance such as Class_h_Form.controls, while the rest are shared. Failures
' are mostly swallowed, and only textbox_nz records and logs them.
Namespace SendMail
Public Class Class_h_form_controls
    Public Shared Function textbox_nz(ByVal xtextbox As System.Windows.Forms.TextBox, ByVal xnullvalue As Object) As Object
        Dim xr As Object
        xr = xnullvalue
        Try
            ' An empty box returns the caller's fallback, so textbox_nz(tb, 0) gives 0 for an
            ' empty box and the text as a String otherwise. The result type therefore depends on
            ' the input.
            If Len(xtextbox.Text) = 0 Then
                xr = xnullvalue
            Else
                xr = xtextbox.Text
            End If
        Catch ex As Exception
            ' A failure, such as a Nothing text box, yields the fallback and is both stored in
            ' Class_h.error_description and written to the log.
            xr = xnullvalue
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "class_h_form_controls()", "textbox_nz()", Err.Description)
        End Try
        Return xr
    End Function
    Public Function combo_dt_monat(ByVal xcombobox As System.Windows.Forms.ComboBox) As System.Data.DataTable
        Dim xdt As New System.Data.DataTable, xcol As System.Data.DataColumn, xrow As System.Data.DataRow
        With xdt
            .TableName = "Monat"
        End With
        xcol = New System.Data.DataColumn
        With xcol
            .ColumnName = "ID"
            .DataType = System.Type.GetType("System.Int32")
        End With
        xdt.Columns.Add(xcol)
        xcol = New System.Data.DataColumn
        With xcol
            .ColumnName = "Monat"
            .DataType = System.Type.GetType("System.String")
        End With
        xdt.Columns.Add(xcol)
        ' Indexes 0 to 11 map to IDs 1 to 12, so the ID equals the month number; ID 3 shows März.
        Dim xarray() As String = {"Jänner", "Februar", "März", "April", "Mai", "Juni", "Juli", "August", "September", "Oktober", "November", "Dezember"}
        Dim xi As Integer
        For xi = 0 To 11
            xrow = xdt.NewRow
            ' Column lookup by name ignores case here, so id and monat find the ID and Monat
            ' columns.
            xrow.Item("id") = xi + 1
            xrow.Item("monat") = xarray(xi)
            xdt.Rows.Add(xrow)
        Next
        combo_dt_monat = xdt
        '--Combo
        If Not IsNothing(xcombobox) Then
            With xcombobox
                .DataSource = xdt
                .ValueMember = "ID"
                .DisplayMember = "Monat"
            End With
        End If
    End Function
    Public Shared Function typ_get(ByVal xcontrol As System.Windows.Forms.Control) As String
        Dim xr As String = ""
        Try
            xr = xcontrol.GetType().Name()
        Catch ex As Exception
        End Try
        Return xr
    End Function
    Public Shared Sub textbox_all_bordercolor(ByVal xf As Form, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal xwidth As Single, ByVal xcolor As Color)
        Dim g As Graphics, mypen As Pen, ctl As Control, xte As TextBox
        Try
            g = e.Graphics
            ' A width of 1 is drawn as 2, and other widths are used as given.
            If xwidth = 1 Then
                xwidth = 2
            End If
            mypen = New Pen(xcolor, xwidth)
            ' GetNextControl walks the form's tab order starting from the form itself.
            ctl = xf.GetNextControl(xf, True)
            Do While Not (ctl Is Nothing)
                If typ_get(ctl) = "TextBox" Then
                    xte = ctl
                    xte.BorderStyle = BorderStyle.FixedSingle
                    Dim addRect As Integer = 0
                    Dim addHeight As Integer = 0
                    Try
                    Catch ex As Exception
                    End Try
                    ' The frame sits one pixel outside the box on each side. A box at (10, 20)
                    ' sized 100 x 20 gets a frame from (9, 19) sized 101 x 21, placed by Left and
                    ' Top, which are relative to the box's parent.
                    g.DrawRectangle(mypen, New Rectangle(xte.Left + addRect - 1, xte.Top + addHeight - 1, xte.Width + 1, xte.Height + 1))
                End If
                ' At the end of the tab order this yields Nothing and the loop ends.
                ctl = xf.GetNextControl(ctl, True)
            Loop
            mypen.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub textbox_bordercolor(ByVal xtextbox As System.Windows.Forms.TextBox, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal xwidth As Single, ByVal xcolor As Color)
        Dim g As Graphics, mypen As Pen
        Try
            g = e.Graphics
            If xwidth = 1 Then
                xwidth = 1
            End If
            mypen = New Pen(xcolor, xwidth)
            ' Unlike textbox_all_bordercolor, this keeps the pen width as passed and frames only
            ' the given box, again placed by its parent-relative Left and Top.
            xtextbox.BorderStyle = BorderStyle.FixedSingle
            Dim addRect As Integer = 0
            Dim addHeight As Integer = 0
            Try
            Catch ex As Exception
            End Try
            g.DrawRectangle(mypen, New Rectangle(xtextbox.Left + addRect - 1, xtextbox.Top + addHeight - 1, xtextbox.Width + 1, xtextbox.Height + 1))
            mypen.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub rounded(ByVal c As System.Windows.Forms.Control, ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs, Optional ByVal xradius As Integer = 3, Optional ByVal xmargin As Integer = 0)
        '----------------------------------------------------------------------------------------------------------
        'Beschreibung:   Control c mit Winkel xRaduis runden
        'Übergabewerte:  Control, xRadius=Wölbung, xmargin=zusätzlich seitlich um z. B. Text aussen an Knopf zu zeichnen
        '----------------------------------------------------------------------------------------------------------
        Dim xheight As Integer = c.Height
        Dim xwidth As Integer = c.Width
        Dim xleft As Integer = c.Left - xmargin
        Dim xtop As Integer = c.Top - xmargin
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' xradius becomes the side of each corner square, so the default 3 gives 6-pixel squares.
        ' The path is built in the control's own coordinates, from (0, 0) to its width and height.
        xradius = xradius * 2
        Dim gp As New Drawing2D.GraphicsPath()
        gp.StartFigure()
        gp.AddArc(New Rectangle(0, 0, xradius, xradius), 180, 90)
        gp.AddLine(xradius, 0, xwidth - xradius, 0)
        gp.AddArc(New Rectangle(xwidth - xradius, 0, xradius, xradius), -90, 90)
        gp.AddLine(xwidth, xradius, xwidth, xheight - xradius)
        gp.AddArc(New Rectangle(xwidth - xradius, xheight - xradius, xradius, xradius), 0, 90)
        gp.AddLine(xwidth - xradius, xheight, xradius, xheight)
        gp.AddArc(New Rectangle(0, xheight - xradius, xradius, xradius), 90, 90)
        gp.CloseFigure()
        ' Region clips the control to the rounded outline, so pixels outside the corner arcs are
        ' neither painted nor reached by the mouse.
        c.Region = New System.Drawing.Region(gp)

        'Backcolor ist milchig (kein Ahnung warum)
        c.BackColor = c.BackColor

        gp.Dispose()

    End Sub
    Public Shared Sub rounded_rectangle(ByVal c As System.Windows.Forms.Control, ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal xborder_color As Color, Optional ByVal xborder_width As Integer = 1, Optional ByVal xradius As Integer = 3, Optional ByVal xmargin As Integer = 0)
        Try
            c.BackColor = Color.Transparent
            Dim g As Graphics
            Dim xleft As Integer = c.Left - xmargin
            Dim xtop As Integer = c.Top - xmargin
            ' The outline is drawn around the control and grown by xmargin on every side. A
            ' control at (10, 20) sized 100 x 30, with margin 2 and radius 3, gets a frame from
            ' (8, 18) to (112, 52) whose top line runs from x 11 to 109.
            Dim xwidth As Integer = c.Width + xmargin * 2
            Dim xheight As Integer = c.Height + xmargin * 2
            Dim pen_white As New Pen(xborder_color, xborder_width)
            g = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            '--Lines
            g.DrawLine(pen_white, xleft + xradius, xtop, xleft + xwidth - xradius, xtop)
            g.DrawLine(pen_white, xleft + xradius, xtop + xheight, xleft + xwidth - xradius, xtop + xheight)
            g.DrawLine(pen_white, xleft, xtop + xradius, xleft, xtop + xheight - xradius)
            g.DrawLine(pen_white, xleft + xwidth, xtop + xradius, xleft + xwidth, xtop + xheight - xradius)
            '--Corners
            g.DrawArc(pen_white, xleft, xtop, xradius * 2, xradius * 2, 180, 90)
            g.DrawArc(pen_white, xleft + xwidth - (2 * xradius), xtop, xradius * 2, xradius * 2, 270, 90)
            g.DrawArc(pen_white, xleft, xtop + xheight - (2 * xradius), xradius * 2, xradius * 2, 90, 90)
            g.DrawArc(pen_white, xleft + xwidth - (2 * xradius), xtop + xheight - (2 * xradius), xradius * 2, xradius * 2, 0, 90)
            pen_white.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Public Function combo_dt_woche(ByVal xjahr As Integer, ByVal xcombobox As System.Windows.Forms.ComboBox) As System.Data.DataTable
        Dim xdt As New System.Data.DataTable, xcol As System.Data.DataColumn, xrow As System.Data.DataRow
        Dim xi As Integer, xmax As Integer
        With xdt
            .TableName = "Woche"
        End With
        xcol = New System.Data.DataColumn
        With xcol
            .ColumnName = "ID"
            .DataType = System.Type.GetType("System.Int32")
        End With
        xdt.Columns.Add(xcol)
        xcol = New System.Data.DataColumn
        With xcol
            .ColumnName = "Woche"
            .DataType = System.Type.GetType("System.String")
        End With
        xdt.Columns.Add(xcol)
        ' h_datum.Woche_anz decides how many rows the table gets. With zero or fewer the loop does
        ' not run, and the table stays empty.
        xmax = h_datum.Woche_anz(xjahr)
        For xi = 0 To xmax - 1
            xrow = xdt.NewRow
            xrow.Item("id") = xi + 1
            ' Each label is the week number, followed by the date h_datum.woche_montag_datum
            ' returns for that week and the date six days later, as in 2 (06.01. - 12.01.).
            xrow.Item("Woche") = CStr(xi + 1) & " (" & Format(h_datum.woche_montag_datum(xi + 1, xjahr), "dd.MM.") & " - " & Format(DateAdd(DateInterval.Day, 6, h_datum.woche_montag_datum(xi + 1, xjahr)), "dd.MM.") & ")"
            xdt.Rows.Add(xrow)
        Next
        combo_dt_woche = xdt
        '--Combo
        If Not IsNothing(xcombobox) Then
            With xcombobox
                .DataSource = xdt
                .ValueMember = "ID"
                .DisplayMember = "Woche"
            End With
        End If
    End Function
End Class
End Namespace
