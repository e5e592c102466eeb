Namespace SendMail
Public Class class_h_directory

    ''' <summary>
    ''' Gibt True zurück, wenn Verzeichnis vorhanden, oder False, wenn es nicht vorhanden ist.
    ''' </summary>
    ''' <param name="xverz">Verzeichnis</param>
    ''' <returns>True oder False</returns>
    Shared Function exists(ByVal xverz As String) As Boolean

        exists = False

        Try
            If IO.Directory.Exists(xverz) = True Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Erzeugt ein Verzeichnis. Falls nicht schon vorhanden.
    ''' </summary>
    ''' <param name="xverz">Verzeichnis, das erzeugt werden soll.</param>
    Shared Function create(ByVal xverz As String) As Boolean

        create = False

        Try
            ' Missing parent folders are created too, and an existing folder still returns True.
            IO.Directory.CreateDirectory(xverz)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Löscht ein Verzeichnis (komplett).
    ''' </summary>
    ''' <param name="xverz">Verzeichnis, das gelöscht werden soll.</param>
    ''' <param name="xrecursive">True, wenn die Unterverzeichnisse gelöscht werden sollen.</param>
    Shared Function delete(ByVal xverz As String, ByVal xrecursive As Boolean) As Boolean

        delete = False

        Try
            ' Without xrecursive, a non-empty or missing folder fails and returns False.
            IO.Directory.Delete(xverz, xrecursive)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Gibt das übergebene Verzeichnis um eine Ebene top verzeichnis zurück.
    ''' </summary>
    ''' <param name="xverz">Quellverzeichnis.</param>
    ''' <returns>top Level Verzeichnis</returns>
    ''' <remarks>BSP: xverz = "d:\Verzeichnis1\Verzeichnis2\file.txt" 
    ''' Im Quellverzeichnis kann der Filename enthalten sein, muss es aber nicht.
    ''' Return wäre in diesem Fall "d:\Verzeichnis1\Verzeichnis2\"</remarks>
    Public Shared Function get_upper_dir(ByVal xverz As String) As String

        get_upper_dir = ""

        Try
            Dim cAg As New Class_Allgemein
            Dim start_i As Integer

            ' The trailing backslash is dropped first, so "d:\Verzeichnis1\Verzeichnis2\" gives
            ' "d:\Verzeichnis1\".
            If Right(xverz, 1) = "\" Then xverz = Left(xverz, Len(xverz) - 1)

            start_i = 1

            'Verzeichnispfade bew. um Anzahl der \ arbeiten
            If Left(xverz, 2) = "\\" Then start_i = 3

            ' 1. Ziffer = X.\ ; 2. Ziffer= \ ; 3. Ziffer= 1. Verz.; 4. etc.
            If cAg.instr_count(xverz, "\") > start_i Then

                ' The result keeps the last backslash. It stays empty when the threshold is not
                ' exceeded.
                get_upper_dir = Left(xverz, InStrRev(xverz, "\"))
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

End Class
End Namespace
