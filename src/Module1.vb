''' <summary>
''' Holds a fixed table of colon-separated hexadecimal identifiers in shared module state; DataInit0
''' must run before the table or its count is read, because until then every slot is Nothing and
''' NLicense0 is zero.
''' </summary>
Module Module1
    ''' <summary>
    ''' Declared with upper bound 100, so it has 101 slots, but only indexes 0 to 21 are filled.
    ''' </summary>
    Public License0(100) As String
    Public NLicense0 As Integer
    Public getLicense0 As String
    Public Sub DataInit0()
        License0(0) = "00:16:76:8A:F1:85"
        License0(1) = "78:92:9C:5B:5A:D8"
        License0(2) = "F8:B1:56:9D:4D:32"
        License0(3) = "B8:AC:6F:1E:74:5D"
        License0(4) = "F8:B1:56:B2:18:CB"
        License0(5) = "00:1F:3B:C9:FB:05"
        License0(6) = "00:23:AE:82:2F:32"
        License0(7) = "3C:D9:2B:52:E5:EA"
        License0(8) = "BC:30:5B:BA:9D:0F"
        License0(9) = "F8:B1:56:C5:E2:8D"
        License0(10) = "14:FE:B5:E7:6C:FF"
        License0(11) = "EC:55:F9:88:95:9A"
        License0(12) = "18:03:73:E3:83:BA"
        License0(13) = "A4:BA:DB:FC:6C:5B"
        License0(14) = "00:22:FB:81:FF:6A"
        License0(15) = "F8:B1:56:9E:81:C0"
        License0(16) = "F8:B1:56:B9:DF:5B"
        License0(17) = "5C:F9:DD:75:06:E5"
        License0(18) = "64:27:37:54:D2:72"
        License0(19) = "D4:BE:D9:A4:AD:E8"
        License0(20) = "EC:F4:BB:41:D1:D8"
        License0(21) = "C0:33:5E:EB:44:6D"
        ' Count of filled entries, set after them; adding an entry means writing the next index
        ' and raising this count to match.
        NLicense0 = 22
    End Sub
End Module
