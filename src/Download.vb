' Downloads a numbered series of WebP images for indices 0 through 720, which makes 721 sequential
' requests through one HttpClient. Each image is saved as Moon_Image{i}.webp in a fixed folder
' that is created up front, and existing files are overwritten. The first non-success status or
' exception ends the whole run, and files already written stay.
Imports System.IO
Imports System.Net.Http

Module Download
    Public Async Function DownloadImages() As Task

        ' URL and target path
        Dim BaseUrl As String = "https://www.der-mond.de/datenserver/image/mondalter600x600webp/mondalter{0}.webp"
        Dim targetFolder As String = "X:\Eigene Dateien\Eigene Bilder\Mondbilder 720\"
        Directory.CreateDirectory(targetFolder)

        Using client As New HttpClient()
            For i As Integer = 0 To 720
                Dim url As String = String.Format(BaseUrl, i)
                Dim targetFile As String = Path.Combine(targetFolder, $"Moon_Image{i}.webp")

                Try
                    Dim response As HttpResponseMessage = Await client.GetAsync(url)
                    If response.IsSuccessStatusCode Then
                        Dim fileBytes() As Byte = Await response.Content.ReadAsByteArrayAsync()
                        File.WriteAllBytes(targetFile, fileBytes)
                    Else
                        ' There is no retry or skip. For example, a 404 at index 5 leaves indices
                        ' 5 through 720 undownloaded.
                        Exit For
                    End If

                Catch ex As Exception
                    Exit For
                End Try

            Next
        End Using

    End Function

End Module
