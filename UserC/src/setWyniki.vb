''' <summary>
''' The panel's latest readings as shown: time stamp, then name, value and unit of the four
''' displayed channels, and the device status.
''' </summary>
Public Class setWyniki
    Public Wt As String
    Public W1n, W2n, W3n, W4n As String
    Public W1v, W2v, W3v, W4v As String
    Public W1u, W2u, W3u, W4u As String
    Public Stan As String
End Class
