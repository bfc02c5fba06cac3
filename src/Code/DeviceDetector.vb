''' <summary>
''' Flags a user agent as a phone by a case-insensitive pattern; the Android entry matches only when
''' Mobile follows it.
''' </summary>
Public Class DeviceDetector
    Public Function IsMobileDevice(userAgent As String) As Boolean
        Return Regex.IsMatch(userAgent, "iPhone|iPod|Android.*Mobile|Windows Phone|IEMobile|BlackBerry|BB10|Opera Mini|Opera Mobi|webOS|Symbian", RegexOptions.IgnoreCase)
    End Function
End Class
