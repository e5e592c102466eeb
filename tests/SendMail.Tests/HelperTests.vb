Imports System.Drawing

''' <summary>
''' The program's helper classes, called as their callers call them.
''' </summary>
Public Class HelperTests

    <Fact>
    Public Sub Rtf_umlaut_codes_become_umlauts()
        ' Each \'hh escape becomes one character: six escapes and one space give the seven
        ' characters expected.
        Assert.Equal("äöü ÄÖÜ", Class_h_rtf.rtf_to_text("\'e4\'f6\'fc \'c4\'d6\'dc"))
    End Sub

    <Fact>
    Public Sub Every_text_box_gets_a_border_the_first_in_tab_order_too()
        ' A 10 by 10 bitmap gives a Graphics without any window, and two boxes show that the first
        ' in tab order gets its border as well as the rest.
        Using xf As New Form, first As New TextBox, second As New TextBox, bmp As New Bitmap(10, 10), g = Graphics.FromImage(bmp)
            xf.Controls.Add(first)
            xf.Controls.Add(second)
            Class_h_form_controls.textbox_all_bordercolor(xf, xf, New PaintEventArgs(g, Rectangle.Empty), 1, Color.Red)
            Assert.Equal(BorderStyle.FixedSingle, first.BorderStyle)
            Assert.Equal(BorderStyle.FixedSingle, second.BorderStyle)
        End Using
    End Sub

End Class
