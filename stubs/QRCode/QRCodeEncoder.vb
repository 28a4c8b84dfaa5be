' Stand-in for the ThoughtWorks QR code encoder, which no registry serves. Only the members that
' the upload dialog calls; the code itself is made by the package QRCoder.
Namespace ThoughtWorks.QRCode.Codec
    Public Class QRCodeEncoder
        Public Enum ENCODE_MODE
            [BYTE]
        End Enum

        Public Enum ERROR_CORRECTION
            M
        End Enum

        Public Property QRCodeEncodeMode As ENCODE_MODE = ENCODE_MODE.BYTE
        ''' <summary>Pixels per module.</summary>
        Public Property QRCodeScale As Integer = 4
        ''' <summary>The symbol version (size): 6 is 41x41 modules; -1 takes the smallest that holds the text.</summary>
        Public Property QRCodeVersion As Integer = -1
        Public Property QRCodeErrorCorrect As ERROR_CORRECTION = ERROR_CORRECTION.M

        ''' <summary>The code of the text as a black-on-white bitmap without a quiet zone.</summary>
        Public Function Encode(content As String) As Bitmap
            Dim level = [Enum].Parse(GetType(QRCoder.QRCodeGenerator.ECCLevel), QRCodeErrorCorrect.ToString)
            Using gen As New QRCoder.QRCodeGenerator,
                  data As QRCoder.QRCodeData = gen.CreateQrCode(content, level, False, False, QRCoder.QRCodeGenerator.EciMode.Default, QRCodeVersion),
                  qr As New QRCoder.QRCode(data)
                Return qr.GetGraphic(QRCodeScale, Color.Black, Color.White, False)
            End Using
        End Function
    End Class
End Namespace
