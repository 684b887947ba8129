''' <summary>
''' One panel's 70-byte block of the binary log, in the order Form1.DodajWynikiBIN writes it:
''' DataCzas (8), Ip1..Ip4 (1 each), then 29 words.
''' </summary>
Public Class ClsWynikiBin
    Public DataCzas As Double
    Public Ip1, Ip2, Ip3, Ip4 As Byte
    Public MAC1, MAC2, MAC3, MAC4, MAC5, MAC6 As UInt16
    Public Name1, Name2, Name3, Name4 As UInt16
    Public Valu1, Valu2, Valu3, Valu4 As UInt16
    Public UnDP1, UnDP2, UnDP3, UnDP4 As UInt16
    Public Satat As UInt16
    Public Vac01, Vac02, Vac03, Vac04, Vac05, Vac06, Vac07, Vac08, Vac09, Vac10 As UInt16
End Class
