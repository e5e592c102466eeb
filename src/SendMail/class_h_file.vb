' Wraps file system calls so that failures turn into plain return values (False, 0 or an empty
' string) instead of exceptions. copy also reports its failures: it stores the error text in
' Class_h.error_description and, on request, shows a message box and writes through Class_h_log.
' The path helpers split file names and directories. size_get feeds size_get_to_text, which turns
' a byte count into a short label.
Namespace SendMail
Public Class class_h_file
    Public Shared Function exists(ByVal xdatei As String) As Boolean
        Dim xr As Boolean = False
        Try
            ' File.Exists already yields False for a missing, unreadable or invalid path, so the
            ' Catch is a second guard.
            If System.IO.File.Exists(xdatei) Then xr = True
        Catch ex As Exception
            xr = False
        End Try
        Return xr
    End Function
    Public Shared Function copy(ByVal xdatei_source As String, ByVal xdatei_destination As String, ByVal xoverwrite As Boolean, ByVal xsilent As Boolean, ByVal xcaption As String, ByVal xlog As Boolean) As Boolean
        '----------------------------------------------------------------------------------------------------
        'Description:   Kopiert eine Datei
        'Parameter:     Quelldatei, Zieldatei mit Pfad, Überschreiben, SysteMeldungen unterdrücken (Prg. und Benutzer),
        '               Name des Caption wenn Systemmeldungen, Schreiben ins Logfile ja/nein
        'Return:        True/False
        '               Globale Variable(Class_h) bei Fehler beschrieben
        '----------------------------------------------------------------------------------------------------
        Dim xr As Boolean = False
        Try
            ' With xoverwrite set to False, an existing destination makes Copy throw, which lands
            ' in the failure branch below.
            System.IO.File.Copy(xdatei_source, xdatei_destination, xoverwrite)
            xr = True
        Catch ex As Exception
            xr = False
            '-----------------------------------------------------------------------------------------------------------
            '20.09.04: Fehlertext in To_Str() Variable zurückstellen wird noch in can_i_do() gebraucht
            '-----------------------------------------------------------------------------------------------------------
            Class_h.error_description = Err.Description
            If Not xsilent Then
                MsgBox("Beim Kopieren der Datei '" & xdatei_source & "' nach '" & xdatei_destination & "' ist ein Fehler aufgetreten (" & Err.Description & ").", MsgBoxStyle.Critical, xcaption)
            End If
            If xlog Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "file.copy()", xdatei_source & " -> " & xdatei_destination, Err.Description)
            End If
        End Try
        Return xr
    End Function
    Public Shared Function InUse(ByVal sFile As String) As Boolean
        '---------------------------------------------------------------------------
        'Zweck:         Prüft ob Datei in Benutzung ist
        'Anmerkung:     (beim Aufruf nicht vergessen benutzung vorher zu prüfen)
        '               Darf auf keinen Fall als Prüfung der Existens gebraucht werden
        'Parameter:     dateiname mit Pfad
        '---------------------------------------------------------------------------
        If System.IO.File.Exists(sFile) Then
            Try
                Dim FNum As Short
                FNum = FreeFile()
                ' Opening for read and write with LockReadWrite fails while another handle holds
                ' the file, and that failure becomes True. A successful open is closed at once.
                FileOpen(FNum, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(FNum)
            Catch
                Return True
            End Try
        End If
    End Function
    Public Shared Function directory_get(ByVal xdatei As String) As String
        Dim xr As String = ""
        Try
            ' When the argument already names an existing directory, it is returned with a
            ' trailing backslash, so C:\Temp becomes C:\Temp\. Otherwise the parent directory is
            ' taken below.
            If class_h_directory.exists(xdatei) Then
                xr = xdatei
                If Right(xr, 1) <> "\" Then
                    xr = xr & "\"
                End If
                Return xr
            End If
        Catch ex As Exception
        End Try
        Try
            ' For C:\Temp\a.txt this yields C:\Temp, and the backslash is then added. If this step
            ' throws, the function returns an empty string.
            xr = System.IO.Path.GetDirectoryName(xdatei)
            If Right(xr, 1) <> "\" Then
                xr = xr & "\"
            End If
        Catch ex As Exception
        End Try
        Return xr
    End Function
    Public Shared Function size_get_to_text(ByVal xdatei As String) As String
        '-----------------------------------------------------------------------------------
        'Description: Dateigröße lesen
        'Parameter:   Dateiname mit Pfad
        'Return:      bei 0 kB und 1 KB oder kleiner als text "" retour (ERR: Anzeige nicht)
        '             bei 3 MB -> "3.0 MB"
        '             bei 2345 -> 2 kB
        '-----------------------------------------------------------------------------------
        Dim xsize As Long
        xsize = size_get(xdatei)
        ' The division yields a Double, which is rounded when stored back into the Long. So 2345
        ' bytes give 2.29 and then 2 kB, while anything under half a kilobyte rounds to 0 and
        ' returns an empty string, as an unreadable file does.
        xsize = xsize / 1024
        If xsize < 1024 Then
            If xsize = 0 Then
                Return ""
            Else
                Return xsize & " kB"
            End If
        Else
            ' The MB value comes from the already rounded kilobytes: 3145728 bytes give 3072 kB
            ' and then 3.0 MB. The decimal separator follows the current culture.
            Return Format(xsize / 1024, "0.0") & " MB"
        End If
    End Function
    Public Shared Function size_get(ByVal xdatei As String) As Long
        '-----------------------------------------------------------------------------------
        'Description: Dateigröße lesen
        'Parameter:   Dateiname mit Pfad
        'Return:      wenn Fehler 0
        '-----------------------------------------------------------------------------------
        Try
            Dim xFileInfo As New System.IO.FileInfo(xdatei)
            ' A missing file makes FileInfo.Length throw, which is reported as 0, the same as for
            ' an empty file.
            Return xFileInfo.Length
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Shared Function extension_get(ByVal xdatei As String) As String
        Dim xr As String = ""
        Try
            ' The extension comes back with its leading dot, such as .txt, or empty when the name
            ' has none.
            xr = System.IO.Path.GetExtension(xdatei)
        Catch ex As Exception
            xr = ""
        End Try
        Return xr
    End Function
    Public Shared Function filename_get(ByVal xdatei As String) As String
        Dim xr As String = ""
        Try
            xr = System.IO.Path.GetFileName(xdatei)
        Catch ex As Exception
            xr = ""
        End Try
        Return xr
    End Function
    Public Shared Function filename_without_extension_get(ByVal xdatei As String) As String
        Dim xr As String = ""
        Try
            ' Process_is_running uses this to match a Mono program file against a process name;
            ' /opt/app/SendMail.exe gives SendMail.
            xr = System.IO.Path.GetFileNameWithoutExtension(xdatei)
        Catch ex As Exception
            xr = ""
        End Try
        Return xr
    End Function
End Class
End Namespace
