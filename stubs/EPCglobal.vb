' Stand-in for the maker's RenleTro.RFID.EPCglobal library: the EPC memory of a tag as the reader
' reported it, in hex.
Namespace RenleTro.RFID.EPCglobal
    Public Class EPCTag
        Private ReadOnly mHex As String

        Public Sub New(hex As String)
            mHex = hex.ToUpperInvariant()
        End Sub

        Public Function GetHexStringFull() As String
            Return mHex
        End Function
    End Class
End Namespace
