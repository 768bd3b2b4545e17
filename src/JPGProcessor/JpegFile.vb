Imports System.IO, System.Security.Cryptography, BitMiracle.LibJpeg.Classic

Namespace Global.JPGProcessor

    ' Hides bytes in the quantised DCT coefficients of a JPEG image and reads them back.
    ' The carriers are the AC coefficients whose magnitude is 2 or more: the lowest bit of the
    ' magnitude holds one bit and the sign is kept, so they stay carriers and every other
    ' coefficient is written back as it was.
    ' What is hidden: the length of the cipher text (4 bytes), the salt (16), an HMAC-SHA256 of
    ' salt and cipher text (32), then the data encrypted with AES under a key derived from the password.
    Public Class JpegFile

        Public Shared Success As Boolean
        Public Shared TotalMax As Integer
        Public Shared Modified As Integer
        Public Shared DecPassValid As Boolean

        Const SaltLength As Integer = 16
        Const MacLength As Integer = 32
        Const HeaderLength As Integer = 4 + SaltLength + MacLength

        ' OutPath empty: reads the hidden bytes of ImagePath into Data and sets DecPassValid.
        ' Otherwise: hides Data in the image and writes it to OutPath when it fits (Success).
        Public Sub New(ByVal ImagePath As String, ByRef Data() As Byte, ByVal Password As String, ByVal OutPath As String)
            Dim Source As New jpeg_decompress_struct(New jpeg_error_mgr())
            Using InFile As New FileStream(ImagePath, FileMode.Open, FileAccess.Read)
                Source.jpeg_stdio_src(InFile)
                Source.jpeg_read_header(True)
                Dim Coefficients() As jvirt_array(Of JBLOCK) = Source.jpeg_read_coefficients()
                If OutPath.Equals(String.Empty) Then
                    Data = Decrypt(Exchange(Source, Coefficients, Nothing), Password, Data)
                Else
                    Dim Payload() As Byte = Encrypt(Data, Password)
                    Exchange(Source, Coefficients, Payload)
                    Modified = Payload.Length * 8
                    Success = Modified <= TotalMax
                    If Success Then
                        Using OutFile As New FileStream(OutPath, FileMode.Create, FileAccess.Write)
                            Dim Target As New jpeg_compress_struct(New jpeg_error_mgr())
                            Target.jpeg_stdio_dest(OutFile)
                            Source.jpeg_copy_critical_parameters(Target)
                            Target.jpeg_write_coefficients(Coefficients)
                            Target.jpeg_finish_compress()
                        End Using
                    End If
                End If
                Source.jpeg_finish_decompress()
            End Using
        End Sub

        ' Walks the carriers in a fixed order, counting them in TotalMax. Returns the bits that they
        ' held, packed in bytes, and writes the bits of Payload into the first of them.
        Private Shared Function Exchange(ByVal Source As jpeg_decompress_struct, ByVal Coefficients() As jvirt_array(Of JBLOCK), ByVal Payload() As Byte) As Byte()
            Dim Bits As New List(Of Byte)
            TotalMax = 0
            For c As Integer = 0 To Source.Num_components - 1
                Dim Component As jpeg_component_info = Source.Comp_info(c)
                Dim Rows As Integer = Math.Ceiling(Source.Image_height * Component.V_samp_factor / (Source.Max_v_samp_factor * 8))
                For Each Row As JBLOCK() In Coefficients(c).Access(0, Rows)
                    For b As Integer = 0 To Component.Width_in_blocks - 1
                        For k As Integer = 1 To 63
                            Dim Magnitude As Integer = Math.Abs(Row(b)(k))
                            If Magnitude >= 2 Then
                                If TotalMax Mod 8 = 0 Then Bits.Add(0)
                                Bits(TotalMax \ 8) = Bits(TotalMax \ 8) Or ((Magnitude And 1) << (7 - TotalMax Mod 8))
                                If Payload IsNot Nothing AndAlso TotalMax < Payload.Length * 8 Then
                                    Magnitude = (Magnitude And Not 1) Or ((Payload(TotalMax \ 8) >> (7 - TotalMax Mod 8)) And 1)
                                    Row(b)(k) = Math.Sign(Row(b)(k)) * Magnitude
                                End If
                                TotalMax += 1
                            End If
                        Next
                    Next
                Next
            Next
            Return Bits.ToArray()
        End Function

        Private Shared Function Encrypt(ByVal Data() As Byte, ByVal Password As String) As Byte()
            Dim Salt(SaltLength - 1) As Byte
            RandomNumberGenerator.Create().GetBytes(Salt)
            Dim Keys() As Byte = DeriveKeys(Password, Salt)
            Dim Cipher() As Byte = Transform(Keys, True, Data)
            Dim Payload As New List(Of Byte)
            Payload.AddRange(BitConverter.GetBytes(Cipher.Length))
            Payload.AddRange(Salt)
            Payload.AddRange(Authenticate(Keys, Salt, Cipher))
            Payload.AddRange(Cipher)
            Return Payload.ToArray()
        End Function

        ' Sets DecPassValid and returns the data hidden in Hidden, or Data unchanged when the
        ' password is wrong or nothing is hidden.
        Private Shared Function Decrypt(ByVal Hidden() As Byte, ByVal Password As String, ByVal Data() As Byte) As Byte()
            DecPassValid = False
            If Hidden.Length < HeaderLength Then Return Data
            Dim CipherLength As Integer = BitConverter.ToInt32(Hidden, 0)
            If CipherLength <= 0 OrElse CipherLength Mod 16 <> 0 OrElse CipherLength > Hidden.Length - HeaderLength Then Return Data
            Dim Salt(SaltLength - 1) As Byte, Mac(MacLength - 1) As Byte, Cipher(CipherLength - 1) As Byte
            Array.Copy(Hidden, 4, Salt, 0, SaltLength)
            Array.Copy(Hidden, 4 + SaltLength, Mac, 0, MacLength)
            Array.Copy(Hidden, HeaderLength, Cipher, 0, CipherLength)
            Dim Keys() As Byte = DeriveKeys(Password, Salt)
            If Not Authenticate(Keys, Salt, Cipher).SequenceEqual(Mac) Then Return Data
            DecPassValid = True
            Return Transform(Keys, False, Cipher)
        End Function

        ' 80 bytes from the password and the salt: the AES key (32), its IV (16) and the HMAC key (32).
        Private Shared Function DeriveKeys(ByVal Password As String, ByVal Salt() As Byte) As Byte()
            Using Derive As New Rfc2898DeriveBytes(Password, Salt, 10000)
                Return Derive.GetBytes(80)
            End Using
        End Function

        Private Shared Function Transform(ByVal Keys() As Byte, ByVal Encrypting As Boolean, ByVal Input() As Byte) As Byte()
            Using Cipher As Aes = Aes.Create()
                Cipher.Key = Keys.Take(32).ToArray()
                Cipher.IV = Keys.Skip(32).Take(16).ToArray()
                Dim Transformer As ICryptoTransform = If(Encrypting, Cipher.CreateEncryptor(), Cipher.CreateDecryptor())
                Return Transformer.TransformFinalBlock(Input, 0, Input.Length)
            End Using
        End Function

        Private Shared Function Authenticate(ByVal Keys() As Byte, ByVal Salt() As Byte, ByVal Cipher() As Byte) As Byte()
            Using Hmac As New HMACSHA256(Keys.Skip(48).ToArray())
                Return Hmac.ComputeHash(Salt.Concat(Cipher).ToArray())
            End Using
        End Function

    End Class

End Namespace
