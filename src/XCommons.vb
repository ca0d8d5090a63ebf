' Static helpers for a desktop program: playing a sound, running work on a form's thread, parsing
' small strings, hashing and reversibly encrypting text, reading and writing text files, fetching
' pages over HTTP and formatting timestamps. No state is kept between calls, so each method stands
' alone. Most failures are swallowed and reported as an empty string, -1 or 0 rather than as an
' exception, so callers must test for those values. myEncrypts and myDecrypts form a pair and
' round-trip only when both get the same key and IV strings.
Imports System.Net
Imports System.IO
Imports System.Web
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

Public Class XCommons

    ''' <summary>
    ''' Plays done.wav from the current working directory when it exists, in the background. Any
    ''' playback error is ignored, so a missing or broken sound never interrupts the caller.
    ''' </summary>
    Public Shared Sub playSoundDones()
        Try
            If System.IO.File.Exists("done.wav") Then
                My.Computer.Audio.Play("done.wav")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs a step that touches a form's controls on the form's own thread and waits for it; a
    ''' worker thread hands it over, the form's thread (or a form with no window yet) runs it at once.
    ''' </summary>
    Public Shared Sub onFormThread(ByVal f As Control, ByVal a As MethodInvoker)
        If f.InvokeRequired Then f.Invoke(a) Else a()
    End Sub

    ''' <summary>
    ''' Reads the one- or two-digit number that starts an item's text and is followed by whitespace.
    ''' For example, "12 Foo" gives 12 and "7 Bar" gives 7, while empty text, "Foo" or "123 X" give
    ''' -1.
    ''' </summary>
    Public Shared Function getComboboxN(t_v As String) As Integer
        If t_v = "" Then Return -1
        t_v = Regex.Match(t_v, "^([0-9]{1,2})\s").Groups(1).Value
        If t_v = "" Then Return -1

        Return CInt(t_v)
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text and returns the 16-byte digest as 32 uppercase hex
    ''' characters. The x2 format pads each byte, so 0x0A becomes "0a" and then "0A".
    ''' </summary>
    Public Shared Function getMD5(ByVal s_t As String) As String
        Dim md5 As MD5 = MD5.Create()

        Dim md5hash As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(s_t))

        Dim Builder As New StringBuilder()
        For i As Integer = 0 To md5hash.Length - 1
            Builder.Append(md5hash(i).ToString("x2"))
        Next
        Return Builder.ToString.ToUpper
    End Function

    ''' <summary>
    ''' Each digit k from 1 to 9 becomes 10 - k, in one pass; letters and 0 pass through
    ''' unchanged.
    ''' </summary>
    Public Shared Function safeMD5(ByVal t_t As String) As String

        ' Applying this twice gives the input back, since 10 - (10 - k) = k. For example, "A1B9"
        ' becomes "A9B1".
        t_t = Regex.Replace(t_t, "[1-9]", Function(t_m As Match) CStr(10 - CInt(t_m.Value)))


        Return t_t
    End Function

    ''' <summary>
    ''' Maps "true" in any letter case, or "1", to 1. Everything else, including "yes" or " true"
    ''' with a space, maps to 0.
    ''' </summary>
    Public Shared Function getBooleans(sText As String) As Integer
        If sText.ToLower = "true" OrElse sText = "1" Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Uses s_type as a regular expression and reports whether it matches anywhere in s_t; the
    ''' match is not anchored unless the pattern anchors it. An empty pattern gives False, and an
    ''' empty subject gives b_e, so b_e decides whether a blank value passes. An invalid pattern
    ''' throws from the Regex constructor, because nothing here catches it.
    ''' </summary>
    Public Shared Function isTest(ByVal s_type As String, ByVal s_t As String, Optional ByVal b_e As Boolean = False) As Boolean
        If s_type = "" Then Return False
        If b_e And s_t = "" Then Return True
        If Not b_e And s_t = "" Then Return False
        If s_type = "" Or s_t = "" Then Return False
        Dim regExp As Regex = New Regex(s_type)
        Dim mt As Match = regExp.Match(s_t)
        If mt.Success Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses RijndaelManaged with its defaults (128-bit block, CBC, PKCS7 padding). The key and IV
    ''' are the MD5 digests of the given strings, so strings of any length yield the 16 bytes each
    ''' one needs. Returns the cipher bytes as Base64, or an empty string for empty input or any
    ''' failure.
    ''' </summary>
    Public Shared Function myEncrypts(ByVal plainText As String, ByVal t_key As String, ByVal t_iv As String) As String
        If plainText = "" Then Return ""

        Dim _return As String
        Try
            Dim encryptoAES As New RijndaelManaged


            Dim md5 As New MD5CryptoServiceProvider()

            Dim plainByte As Byte() = Encoding.UTF8.GetBytes(plainText)
            Dim keyByte As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(t_key))
            Dim ivByte As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(t_iv))

            Dim encryptor As ICryptoTransform = encryptoAES.CreateEncryptor(keyByte, ivByte)

            Dim cipherByte As Byte() = encryptor.TransformFinalBlock(plainByte, 0, plainByte.Length)

            _return = Convert.ToBase64String(cipherByte)
        Catch ex As Exception
            _return = ""
        End Try

        Return _return
    End Function


    ''' <summary>
    ''' Reverses myEncrypts: it decodes the Base64, derives the same MD5-based key and IV, and
    ''' decrypts. Malformed Base64, or a decryption error caused by a different key or IV, lands in
    ''' the catch and returns an empty string.
    ''' </summary>
    Public Shared Function myDecrypts(ByVal cipherText As String, ByVal t_key As String, ByVal t_iv As String) As String
        If cipherText = "" Then Return ""

        Dim _return As String

        Try
            Dim encryptoAES As New RijndaelManaged
            Dim md5 As New MD5CryptoServiceProvider()

            Dim cipherByte As Byte() = Convert.FromBase64String(cipherText)
            Dim keyByte As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(t_key))
            Dim ivByte As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(t_iv))

            Dim decryptor As ICryptoTransform = encryptoAES.CreateDecryptor(keyByte, ivByte)

            Dim plainByte As Byte() = decryptor.TransformFinalBlock(cipherByte, 0, cipherByte.Length)

            _return = Encoding.UTF8.GetString(plainByte)
        Catch ex As Exception
            _return = ""
        End Try

        Return _return
    End Function

    ''' <summary>
    ''' Reads the whole file and trims whitespace at both ends. StreamReader still detects a byte
    ''' order mark, so the UTF-8 file written by saveTextFile reads back as UTF-8 despite
    ''' Encoding.Default, and Trim drops the line break that WriteLine added.
    ''' </summary>
    Public Shared Function loadTextFile(ByVal strPath As String) As String
        Dim _return As String = ""

        Try
            If File.Exists(strPath) Then
                Dim oT As New StreamReader(strPath, System.Text.Encoding.Default)
                _return = Trim(oT.ReadToEnd().ToString)
                oT.Close()
                oT = Nothing
            End If
        Catch ex As Exception
            ' An unreadable file reads as empty, like a missing one.
            _return = ""
        End Try

        Return _return
    End Function

    ''' <summary>
    ''' Overwrites the file with the text plus a line break, returning 1 on success. It returns 0
    ''' for an empty path, empty text or any write error, so saving empty text leaves an existing
    ''' file untouched.
    ''' </summary>
    Public Shared Function saveTextFile(ByVal strPath As String, ByVal strText As String) As Integer
        If strPath = "" OrElse strText = "" Then Return 0
        Try
            Dim oW As New StreamWriter(strPath, False, Encoding.UTF8)
            oW.WriteLine(strText)
            oW.Close()
            oW = Nothing
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sends a GET with a 10-second timeout and decodes the body with the named encoding. It
    ''' returns an empty string when no network is reported or on any failure, including an error
    ''' status, which GetResponse raises as a WebException.
    ''' </summary>
    Public Shared Function getHTTPPage(ByVal strUrl As String, Optional ByVal pageCode As String = "UTF-8", Optional ByVal urlRef As String = "") As String
        Dim strReadAll As String = ""
        If My.Computer.Network.IsAvailable = False Then
            Return ""
        End If
        Dim myResponse As HttpWebResponse = Nothing
        Try
            Dim aspx As HttpWebRequest = CType(WebRequest.Create(strUrl), HttpWebRequest)
            aspx.ContentType = "application/x-www-form-urlencoded"
            aspx.Timeout = 10000
            aspx.Method = "GET"
            If urlRef <> "" Then
                aspx.Referer = urlRef
            End If
            aspx.KeepAlive = False

            myResponse = CType(aspx.GetResponse(), HttpWebResponse)
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(myResponse.GetResponseStream(), System.Text.Encoding.GetEncoding(pageCode))
            strReadAll = sr.ReadToEnd
            myResponse.Close()
            sr.Close()
            sr.Dispose()
        Catch
            If Not myResponse Is Nothing Then myResponse.Close()
        End Try
        Return strReadAll
    End Function

    ''' <summary>
    ''' The argument order differs from getHTTPPage, with urlRef before pageCode. strPost is sent as
    ''' is, so the caller must URL-encode fields, e.g. "a=1&amp;b=x%20y". ContentLength counts
    ''' bytes, not characters, so "é" counts as 2 in UTF-8. Only a 200 response body is read.
    ''' </summary>
    Public Shared Function postHTTPPage(ByVal strUrl As String, ByVal strPost As String, Optional ByVal urlRef As String = "", Optional ByVal pageCode As String = "UTF-8") As String
        Dim strReadAll As String = ""
        If My.Computer.Network.IsAvailable = False Then
            Return ""
        End If
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(strUrl), HttpWebRequest)
            request.AllowAutoRedirect = True
            request.Timeout = 10000
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            If urlRef <> "" Then
                request.Referer = urlRef
            End If
            request.KeepAlive = False

            Dim bytePost As Byte() = Encoding.GetEncoding(pageCode).GetBytes(strPost)

            request.ContentLength = bytePost.Length

            Dim requestStream As Stream = request.GetRequestStream()

            requestStream.Write(bytePost, 0, bytePost.Length)
            requestStream.Close()
            requestStream.Dispose()

            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            If response.StatusCode = HttpStatusCode.OK Then

                Dim sr As New StreamReader(response.GetResponseStream(), Encoding.GetEncoding(pageCode))
                strReadAll = sr.ReadToEnd
                sr.Close()
                sr.Dispose()

            End If
            response.Close()
        Catch
        End Try
        Return strReadAll

    End Function

    ''' <summary>
    ''' Shifts by a whole or fractional number of hours, then formats as a sortable 24-hour
    ''' timestamp. For example, 14:30:00 with offset -1.5 becomes 13:00:00.
    ''' </summary>
    Public Shared Function formDates(t_date As Date, Optional i_offset As Double = 0.0) As String
        If i_offset = 0.0 Then
            Return t_date.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            Return t_date.AddHours(i_offset).ToString("yyyy-MM-dd HH:mm:ss")
        End If

    End Function
End Class
