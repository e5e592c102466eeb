' Helps forms: isloaded tells whether any open form carries a given Name, and rounded, run from a
' form's Paint handler, clips the form to a rounded rectangle and paints shadow strips along its
' edges. The nested controls class inherits Class_h_form_controls, so the control helpers are also
' reachable through Class_h_Form.controls. rounded needs an instance of the class, while isloaded
' is shared and keeps no state.
Imports System.Windows.Forms
Namespace SendMail
Public Class Class_h_Form
    Class controls
        Inherits Class_h_form_controls
    End Class
    ''' <summary>
    ''' Compares the given text with each open form's Name property, not its caption. The loop stops
    ''' at the first match, and with no open form or no match the result stays False.
    ''' </summary>
    Public Shared Function isloaded(ByVal xform As String) As Boolean
        '--geladen bzw. nicht unsichtbar
        '--xform mit Formatname - z.B. login.Mitarbeiter
        Dim xr As Boolean = False
        For Each xF As Form In Application.OpenForms
            If xF.Name = xform Then
                xr = True
                Exit For
            End If
        Next
        Return xr
    End Function
    Public Sub rounded(ByVal f As System.Windows.Forms.Form, ByVal r As Integer, ByVal e As System.Windows.Forms.PaintEventArgs)
        '-----------------------------------------------------------------------------------------------------
        'Beschreibung:   Form rund ausgeben (in Form->Shown() ausrichten)
        'Übergabewerte:  Objekt Form, Winkelgrad, Paint-Eventargs e
        '-----------------------------------------------------------------------------------------------------
        Try
            Dim xB As Rectangle = New Rectangle(0, 0, f.Width, f.Height - 70)
            Dim path As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim h As Integer = f.Height
            Dim w As Integer = f.Width
            ' Each corner arc lies in a square of side 2r. With r = 10 the top-right arc sits in
            ' (w-20, 0, 20, 20) and sweeps from 270 to 360 degrees, so lines and arcs join into
            ' one outline running clockwise from the top-left.
            Dim diameter As Integer = r * 2
            path.AddLine(r, 0, w - r, 0)
            path.AddArc(w - diameter, 0, diameter, diameter, 270, 90)
            path.AddLine(w, r, w, h - r)
            path.AddArc(w - diameter, h - diameter, diameter, diameter, 0, 90)
            path.AddLine(w - r, h, r, h)
            path.AddArc(0, h - diameter, diameter, diameter, 90, 90)
            path.AddLine(0, h - r, 0, r)
            path.AddArc(0, 0, diameter, diameter, 180, 90)
            ' Region clips both drawing and mouse input to the path. Because this runs on each
            ' paint, the region is rebuilt every time.
            f.Region = New System.Drawing.Region(path)
            '--das richtet normale Elemente korrekt aus (ist nicht 'transparent').
            f.TransparencyKey = Color.WhiteSmoke
            '--Schatten zeichnen
            '--links
            xB = New Rectangle(0, f.Height - Allgemein.voffset_schatten, Allgemein.voffset_schatten, f.Height)
            ' WhiteSmoke is the transparency key, so these WhiteSmoke fills make their strips
            ' see-through.
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, xB)
            '--oben
            xB = New Rectangle(f.Width - Allgemein.voffset_schatten, 0, f.Width, Allgemein.voffset_schatten)
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, xB)
            '--rechts unten
            xB = New Rectangle(Allgemein.voffset_schatten, f.Height - Allgemein.voffset_schatten, f.Width, f.Height)
            ' The shadow gradients fade from dark gray into WhiteSmoke, which is the see-through
            ' key color, so the shadow seems to vanish toward its outer edge.
            Dim xUnten_links As New Drawing2D.LinearGradientBrush(xB, Color.DarkGray, Color.WhiteSmoke, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(xUnten_links, xB)
            xB = New Rectangle(f.Width - Allgemein.voffset_schatten, Allgemein.voffset_schatten, f.Width, f.Height)
            Dim xUnten_rechts As New Drawing2D.LinearGradientBrush(xB, Color.DarkGray, Color.WhiteSmoke, Drawing2D.LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(xUnten_rechts, xB)
            ' Any exception goes to the empty Catch, so a failing paint just stops drawing, and
            ' the disposal here happens only when no step threw.
            xUnten_links.Dispose()
            xUnten_rechts.Dispose()
            path.Dispose()
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
