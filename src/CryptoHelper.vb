Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Imaging

''' <summary>
''' Every file uses the same AES key and IV, taken from the fields below. Encrypt and Decrypt must
''' use exactly these values.
''' </summary>
Public Class CryptoHelper

    Private Shared ReadOnly Company As String = "Example Software Studio"
    Private Shared ReadOnly Address1 As String = "Sampletown"
    Private Shared ReadOnly Address2 As String = "Example Street 1"
    Private Shared ReadOnly Address3 As String = "Country"
    ''' <summary>
    ''' Changing any of these strings changes the key or IV and makes every existing .moon file
    ''' unreadable. Aes needs 32 key bytes and 16 IV bytes, and the substrings yield that only while
    ''' all characters are single-byte in UTF-8. Substring throws during type initialization if a
    ''' concatenation becomes too short.
    ''' </summary>
    Private Shared ReadOnly Co As String = $"{Address3}{Address1}{Company}".Substring(5, 32)
    Private Shared ReadOnly Author As String = $"{Address2}{Address3}{Address1}".Substring(3, 16)
    Private Shared ReadOnly key As Byte() = Encoding.UTF8.GetBytes(Co)
    Private Shared ReadOnly iv As Byte() = Encoding.UTF8.GetBytes(Author)

    ''' <summary>
    ''' Verschlüsselt ein Byte-Array und gibt das verschlüsselte Byte-Array zurück
    ''' </summary>
    ''' <param name="data">Das Byte-Array, welches verschlüsselt werden soll</param>
    Public Shared Function Encrypt(ByVal data As Byte()) As Byte()
        Using aesAlg As Aes = Aes.Create()
            aesAlg.Key = key
            aesAlg.IV = iv

            Using msEncrypt As MemoryStream = New MemoryStream()
                Using csEncrypt As CryptoStream = New CryptoStream(msEncrypt, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)
                    csEncrypt.Write(data, 0, data.Length)
                    ' FlushFinalBlock writes the final padded block, and without it the last block
                    ' is missing. ToArray still works after the CryptoStream has closed msEncrypt.
                    csEncrypt.FlushFinalBlock()
                End Using

                Return msEncrypt.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Entschlüsselt ein Byte-Array und gibt das entschlüsselte Byte-Array zurück
    ''' </summary>
    ''' <param name="data">Das Byte-Array, welches entschlüsselt werden soll</param>
    Public Shared Function Decrypt(ByVal data As Byte()) As Byte()
        Using aesAlg As Aes = Aes.Create()
            aesAlg.Key = key
            aesAlg.IV = iv

            Using msDecrypt As MemoryStream = New MemoryStream(data)
                Using csDecrypt As CryptoStream = New CryptoStream(msDecrypt, aesAlg.CreateDecryptor(), CryptoStreamMode.Read)
                    Using msOutput As MemoryStream = New MemoryStream()
                        ' A wrong key or corrupted data usually throws CryptographicException
                        ' here, and LoadEncryptedImage catches it.
                        csDecrypt.CopyTo(msOutput)
                        Return msOutput.ToArray()
                    End Using
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Verschlüsselt alle PNG-Dateien im Eingabeordner und speichert sie als .moon-Dateien im Ausgabeordner
    ''' </summary>
    ''' <param name="inputFolder">Der Pfad zum Eingabeordner, welcher die .png Dateien enthält</param>
    ''' <param name="outputFolder">Der Pfad zum Ausgabeordner, in welchen die .moon-Dateien geschrieben werden sollen</param>
    Public Shared Sub EncryptImages(ByVal inputFolder As String, ByVal outputFolder As String)
        Directory.CreateDirectory(outputFolder)
        Dim pngFiles = Directory.GetFiles(inputFolder, "*.png")
        For Each pngFile In pngFiles
            Dim imageBytes = File.ReadAllBytes(pngFile)
            Dim encryptedData = Encrypt(imageBytes)
            ' The output keeps the base name and overwrites an existing .moon file.
            Dim moonPath = Path.Combine(outputFolder, Path.GetFileNameWithoutExtension(pngFile) & ".moon")
            File.WriteAllBytes(moonPath, encryptedData)
        Next
    End Sub

    ''' <summary>
    ''' Lädt das wallpaper-Moonimage
    ''' </summary>
    ''' <param name="index">Der Index des laden Moonimage</param>
    ''' <param name="path">Der Pfad zum Bild</param>
    Public Shared Function GetMoonImage(index As Integer, path As String) As Image
        ' The cache holds one image keyed only by index, so a different path with the same index
        ' returns the cached image. A change of index disposes the image returned earlier. A
        ' failed load caches Nothing until the index changes.
        If index <> NativeMethods.currentWallpaperMoonIndex Then
            NativeMethods.currentWallpaperMoonImage?.Dispose()
            NativeMethods.currentWallpaperMoonImage = LoadEncryptedImage(path)
            NativeMethods.currentWallpaperMoonIndex = index
        End If
        Return NativeMethods.currentWallpaperMoonImage
    End Function

    ''' <summary>
    ''' Lädt ein mit <seealso cref="EncryptImages">EncryptImages</seealso> verschlüsseltes Bild und gibt es als <seealso cref="System.Drawing.Image">System.Drawing.Image</seealso> zurück.
    ''' </summary>
    ''' <param name="path">Der Pfad zum geladene Image</param>
    Public Shared Function LoadEncryptedImage(ByVal path As String) As Image
        Try
            If File.Exists(path) Then
                Dim encryptedData = File.ReadAllBytes(path)
                Dim decryptedData = Decrypt(encryptedData)
                Using ms As New MemoryStream(decryptedData)
                    Using tempImage As Image = Image.FromStream(ms)
                        ' The image is copied into a Bitmap so the MemoryStream can close, since
                        ' Image.FromStream needs its stream kept open.
                        Return New Bitmap(tempImage)
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Any read, decrypt or decode failure returns Nothing without logging.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Hier kann man leicht die Images verschlüsseln, bspw wen einmal ein neuer Bilderessatz entsteht
    ''' </summary>
    Public Shared Sub CryptImages()
        Dim inputFolder As String = "X:\Eigene Dateien\Eigene Bilder\Mondbilder 720_png\"
        Dim outputFolder As String = "C:\Users\ExampleUser\AppData\Roaming\WeldeRio\Real Moon Phases Wallpapers\Common Moon Images\"
        EncryptImages(inputFolder, outputFolder)
    End Sub

End Class
