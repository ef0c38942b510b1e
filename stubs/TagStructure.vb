' Stand-in for the maker's MELLELIO.CabineTrack.TagStructure library: the 128-bit shipping tag.
' Layout, 32 hex digits, most significant byte first:
'   byte 0        TagType (TAG_TYPE_WNT marks a WNT shipping tag)
'   bytes 1 to 11 payload the station does not read
'   bytes 12 to 15 SeqId, a signed 32-bit Integer, big-endian
Namespace MELLELIO.CabineTrack.TagStructure
    Public Class Tag128Shipping
        Public Const TAG_TYPE_WNT As Byte = &H57

        Private ReadOnly mBytes As Byte()

        Private Sub New(bytes As Byte())
            mBytes = bytes
        End Sub

        Public ReadOnly Property TagType As Byte
            Get
                Return mBytes(0)
            End Get
        End Property

        Public ReadOnly Property SeqId As Integer
            Get
                Return (CInt(mBytes(12)) << 24) Or (CInt(mBytes(13)) << 16) Or (CInt(mBytes(14)) << 8) Or mBytes(15)
            End Get
        End Property

        ''' <summary>Throws a FormatException for anything that is not 32 hex digits.</summary>
        Public Shared Function TryConvertTagHexToTag128Shipping(hex As String) As Tag128Shipping
            If hex Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(hex, "^[0-9A-Fa-f]{32}$") Then
                Throw New FormatException("Not a 128-bit tag: " & hex)
            End If
            Dim bytes(15) As Byte
            For i As Integer = 0 To 15
                bytes(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
            Next
            Return New Tag128Shipping(bytes)
        End Function

        Public Function GetHexStringFull() As String
            Return BitConverter.ToString(mBytes).Replace("-", "")
        End Function
    End Class

    Public NotInheritable Class Tag128ShippingFactory
        ''' <summary>Registers the shipping layout with the maker's tag factory. This stand-in decodes
        ''' through Tag128Shipping alone, so there is nothing to register.</summary>
        Public Shared Sub Register()
        End Sub
    End Class
End Namespace
