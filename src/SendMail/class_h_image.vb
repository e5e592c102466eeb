' Loads images from files and returns resized, thumbnail or overlaid copies, optionally saving
' them; it also copies images to the clipboard. Each instance method catches its own failure and
' shows a message box titled xcaption unless xsilent is set. It stores Err.Description in
' Class_h.error_description only in that non-silent case, and writes an error line through
' Class_h_log.write_log when xlog is set. The functions then return whatever image existed before
' the failure, which is Nothing unless only the final save failed. Returned images belong to the
' caller, which must dispose them.
Namespace SendMail
Public Class class_h_image

    Public Function resize(ByVal xwidth As Integer, _
                           ByVal xheight As Integer, _
                           ByVal xsource_filename As String, _
                           ByVal xsilent As Boolean, _
                           ByVal xcaption As String, _
                           ByVal xlog As Boolean, _
                           Optional ByVal xdestination_filename As String = "") As Image

        Dim ximage As Image = Nothing
        Try
            Dim vimg As Image = Image.FromFile(xsource_filename)
            ' The target size is used as given and the whole source is stretched into it, so the
            ' aspect ratio is kept only if the caller passes matching sizes.
            Dim xbmp As New Bitmap(xwidth, xheight)
            xbmp.SetResolution(vimg.HorizontalResolution, vimg.VerticalResolution)

            Dim grafik As Graphics = Graphics.FromImage(xbmp)
            grafik.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            grafik.DrawImage(vimg, New Rectangle(0, 0, xwidth, xheight), New Rectangle(0, 0, vimg.Width, vimg.Height), GraphicsUnit.Pixel)
            grafik.Dispose()
            vimg.Dispose()
            ximage = xbmp
            ' The file is saved as PNG whatever extension xdestination_filename has.
            If xdestination_filename <> "" Then
                xbmp.Save(xdestination_filename, Drawing.Imaging.ImageFormat.Png)
            End If
        Catch ex As Exception
            If xsilent = False Then
                MsgBox("Beim Ändern der Größe der Datei '" & xsource_filename & "' ist ein Fehler aufgetreten (" & Err.Description & ")", MsgBoxStyle.Critical, xcaption)
                Class_h.error_description = Err.Description
            End If
            If xlog = True Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vLog_File, Allgemein.vLog_Table, _
                            True, "image.resize()", xsource_filename, Err.Description)
            End If
        End Try
        Return ximage
    End Function

    Public Function load(ByVal xsource_filename As String, _
                         ByVal xsilent As Boolean, _
                         ByVal xcaption As String, _
                         ByVal xlog As Boolean) As Image
        Dim ximage As Image = Nothing
        Try
            ' Image.FromFile keeps the file locked until the returned image is disposed, so the
            ' caller cannot overwrite or delete it before then.
            Dim vimg As Image = Image.FromFile(xsource_filename)

            ximage = vimg

        Catch ex As Exception
            If xsilent = False Then
                MsgBox("Beim Laden der Datei '" & xsource_filename & "' ist ein Fehler aufgetreten (" & Err.Description & ")", MsgBoxStyle.Critical, xcaption)
                Class_h.error_description = Err.Description
            End If
            If xlog = True Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vLog_File, Allgemein.vLog_Table, _
                            True, "image.load()", xsource_filename, Err.Description)
            End If
        End Try
        Return ximage
    End Function

    Public Function thumbnail(ByVal xwidth As Integer, _
                              ByVal xheight As Integer, _
                               ByVal xsource_filename As String, _
                               ByVal xsilent As Boolean, _
                               ByVal xcaption As String, _
                               ByVal xlog As Boolean, _
                               Optional ByVal xdestination_filename As String = "") As Image
        Dim ximgthumb As Image = Nothing

        Try
            Dim vimg As Image = Image.FromFile(xsource_filename)

            ' GetThumbnailImage may use a thumbnail embedded in the file instead of scaling the
            ' full image, so quality can be lower than resize gives.
            Dim xthumb As Image = vimg.GetThumbnailImage(xwidth, xheight, Nothing, IntPtr.Zero)
            vimg.Dispose()
            ximgthumb = xthumb
            If xdestination_filename <> "" Then
                ' Written as JPEG, unlike resize and overlay, which write PNG.
                xthumb.Save(xdestination_filename, Drawing.Imaging.ImageFormat.Jpeg)
            End If

        Catch ex As Exception
            If xsilent = False Then
                MsgBox("Beim Erstellen des Thumnail der Datei '" & xsource_filename & "' ist ein Fehler aufgetreten (" & Err.Description & ")", MsgBoxStyle.Critical, xcaption)
                Class_h.error_description = Err.Description
            End If
            If xlog = True Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vLog_File, Allgemein.vLog_Table, _
                    True, "image.thumbnail()", xsource_filename, Err.Description)
            End If
        End Try
        Return ximgthumb
    End Function


    ''' <summary>
    ''' Unpacks a color whose low byte is red, then green, then blue, ignoring the top byte:
    ''' &amp;H00804020 gives b = &amp;H80 = 128, g = &amp;H40 = 64 and r = &amp;H20 = 32. Each
    ''' masked value divides exactly, so CByte does no rounding.
    ''' </summary>
    Public Shared Sub color_to_rgb(ByVal xColor As Integer, _
                                   ByRef r As Byte, _
                                   ByRef g As Byte, _
                                   ByRef b As Byte)

        b = CByte((xColor And &HFF0000) / &H10000)
        g = CByte((xColor And &HFF00) / &H100)
        r = CByte(xColor And &HFF)
    End Sub


    Public Function overlay(ByVal xsource_filename As String, _
                           ByVal xsource_filename_2 As String, _
                           ByVal xsilent As Boolean, _
                           ByVal xcaption As String, _
                           ByVal xlog As Boolean, _
                           Optional ByVal xdestination_filename As String = "") As Image

        Dim ximage As Image = Nothing
        Try
            Dim vimg As Image = Image.FromFile(xsource_filename)
            ' Graphics.FromImage fails for images with an indexed pixel format, so such a first
            ' file ends in the catch branch.
            Dim grafik As Graphics = Graphics.FromImage(vimg)
            Dim xbmp As Bitmap = New Bitmap(xsource_filename_2)
            ' The second image is drawn at the top-left corner without being stretched to fit the
            ' first, so any part outside the first image's bounds is cut off, and transparency in
            ' the second image lets the first show through.
            grafik.DrawImage(xbmp, New Point(0, 0))
            grafik.Save()
            grafik.Dispose()
            xbmp.Dispose()
            ximage = vimg
            ' vimg still holds xsource_filename open, so saving to that same path fails and falls
            ' into the catch branch.
            If xdestination_filename <> "" Then
                vimg.Save(xdestination_filename, Drawing.Imaging.ImageFormat.Png)
            End If
        Catch ex As Exception
            If xsilent = False Then
                MsgBox("Beim Overlay der Datei '" & xsource_filename & "' ist ein Fehler aufgetreten (" & Err.Description & ")", MsgBoxStyle.Critical, xcaption)
                Class_h.error_description = Err.Description
            End If
            If xlog = True Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vLog_File, Allgemein.vLog_Table, _
                            True, "image.overlay()", xsource_filename & " / " & xsource_filename_2, Err.Description)
            End If
        End Try
        Return ximage
    End Function



    Public Sub clipboard_copy(ByVal ximg As Image, _
                              ByVal xsilent As Boolean, _
                              ByVal xcaption As String, _
                              ByVal xlog As Boolean)
        Try
            ' Clipboard.SetImage needs a single-threaded-apartment thread and a non-null image;
            ' otherwise it throws and the error path runs, logging an empty action field.
            Clipboard.SetImage(ximg)
        Catch ex As Exception
            If xsilent = False Then
                MsgBox("Beim Kopieren in die Zwischenablage ist ein Fehler aufgetreten (" & Err.Description & ")", MsgBoxStyle.Critical, xcaption)
                Class_h.error_description = Err.Description
            End If
            If xlog = True Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vLog_File, Allgemein.vLog_Table, _
                            True, "image.clipboard_copy()", "", Err.Description)
            End If
        End Try
    End Sub

End Class
End Namespace
