''' <summary>
''' Holds the program licence plus helpers that compare a downloaded version string with the running
''' version, offer the update, and test whether a file can be opened exclusively.
''' </summary>
Module Parameter

    Friend Programlizenz As Lizenz
    Friend Function Update_Check() As Boolean
        Dim Erg As String = ""

        Try
            Dim webClient As New System.Net.WebClient
            'Update ermitteln
            Erg = webClient.DownloadString("https://dicta.galbevik-edv.de/player/dicplayerupdate")
        Catch
        End Try

        ' An empty result means the download failed or returned nothing; both end with False and
        ' no prompt.
        If Erg.Length > 0 Then
            If UpdateVersion_isGreater(Application.ProductVersion.ToString, Erg) = True Then
                If MessageBox.Show("Es ist ein Update verfügbar. Möchten Sie das Update herunterladen?", "Update verfügbar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    'Download
                    System.Diagnostics.Process.Start("https://galbevik-edv.com/")
                    ' True only when a newer version exists and the user accepted, after the
                    ' browser was opened.
                    Return True
                Else
                    Return False
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Parts are compared from the left and the first differing part decides: 1.2.9 against 1.3.0
    ''' returns True at the second part.
    ''' </summary>
    Public Function UpdateVersion_isGreater(Orginal_Version_Number As String, Update_Version_Number As String) As Boolean
        Try
            Dim id As Integer = 0
            Dim SL() As String = Orginal_Version_Number.Split("."c)

            'Versionsnummern durchlaufen
            For Each s As String In SL
                'Update-Nummer durchlaufen
                If CInt(s) < CDbl(Update_Version_Number.Split("."c)(id)) Then
                    Return True
                ElseIf CInt(s) > CDbl(Update_Version_Number.Split("."c)(id)) Then
                    Return False
                End If

                id += 1
            Next
            ' Equal versions give False.
            Return False
        Catch ex As Exception
            ' A non-numeric part, or an update string with fewer parts than the running version,
            ' counts as not greater.
            Return False
        End Try
    End Function
    Friend Function DateiInBenutzung(Dateipfad As String) As Boolean
        Dim datnr As Integer
        ' Dateilock erstellen
        datnr = FreeFile()
        FileClose(datnr)
        DateiInBenutzung = False
        Try
            ' Any failure to open with LockReadWrite, such as another process holding the file,
            ' reports it as in use.
            FileOpen(datnr, Dateipfad, OpenMode.Input, OpenAccess.Default, OpenShare.LockReadWrite)
        Catch ex As Exception
            DateiInBenutzung = True
        Finally
            ' Dateilock wieder aufheben
            FileClose(datnr)
        End Try
    End Function

End Module
