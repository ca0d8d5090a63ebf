Namespace ElvoVo.Geohash

    ''' <summary>
    ''' Geohash: latitude and longitude interleaved bit by bit (longitude first) and written in
    ''' base 32, five bits a character.
    ''' </summary>
    Public Class Geohash

        Private Const Base32 As String = "0123456789bcdefghjkmnpqrstuvwxyz"

        ''' <summary>
        ''' Starts from the whole range and halves longitude and latitude in turn. At or above the
        ''' midpoint, a step adds a 1 bit and keeps the upper half; below it, a step adds a 0 bit
        ''' and keeps the lower half. A precision of zero or less gives an empty string.
        ''' </summary>
        Public Shared Function Encode(ByVal latitude As Double, ByVal longitude As Double, ByVal precision As Integer) As String
            Dim lat_r() As Double = {-90.0, 90.0}
            Dim lng_r() As Double = {-180.0, 180.0}
            Dim t_hash As New System.Text.StringBuilder()
            Dim b_lng As Boolean = True
            Dim i_bit As Integer = 0
            Dim i_ch As Integer = 0
            Dim d_mid As Double

            While t_hash.Length < precision
                If b_lng Then
                    d_mid = (lng_r(0) + lng_r(1)) / 2
                    If longitude >= d_mid Then
                        i_ch = i_ch * 2 + 1
                        lng_r(0) = d_mid
                    Else
                        i_ch = i_ch * 2
                        lng_r(1) = d_mid
                    End If
                Else
                    d_mid = (lat_r(0) + lat_r(1)) / 2
                    If latitude >= d_mid Then
                        i_ch = i_ch * 2 + 1
                        lat_r(0) = d_mid
                    Else
                        i_ch = i_ch * 2
                        lat_r(1) = d_mid
                    End If
                End If
                ' b_lng carries over between characters, so with five bits each the second
                ' character begins with latitude.
                b_lng = Not b_lng
                i_bit += 1
                ' Five bits index Base32: latitude 0, longitude 0 give bits 1, 1, 0, 0, 0, which
                ' is 24, so the first character is s.
                If i_bit = 5 Then
                    t_hash.Append(Base32(i_ch))
                    i_bit = 0
                    i_ch = 0
                End If
            End While

            Return t_hash.ToString()
        End Function

    End Class

End Namespace
