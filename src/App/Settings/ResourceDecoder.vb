' Turns a resource stream into a byte array. It skips a three-byte header and reads one flag byte,
' then inverts it bitwise. The flag bits choose optional DES decryption and optional Deflate
' decompression, applied in that order. Decryption reads an 8-byte IV and an 8-byte key from the
' stream. If every key byte is zero, the executing assembly's public key token bytes are used as
' the key. Both stages write into shared static MemoryStreams, which is why DecodeSynchronized
' serializes calls on syncRoot. DecodeStream itself takes no lock, and with neither flag set it
' returns the remaining bytes unchanged.
Namespace App.Settings
    Friend Class ResourceDecoder
        ''' <summary>
        ''' Every field is Shared ReadOnly, so this constructor is the only place they are set: the
        ''' two integers get MaxValue and MinValue, and the two buffers start as empty
        ''' MemoryStreams.
        ''' </summary>
        Shared Sub New()
            g_TrialModeICache = System.Int32.MaxValue
            g_TrialModeDCache = System.Int32.MinValue
            g_ResizeableICache = New System.IO.MemoryStream(0)
            g_ResizeableDCache = New System.IO.MemoryStream(0)
            syncRoot = New Object()
        End Sub
        Public Sub New()
        End Sub
        Private Shared ReadOnly syncRoot As [Object]
        Private Shared ReadOnly g_ResizeableICache As System.IO.MemoryStream = Nothing
        Private Shared ReadOnly g_ResizeableDCache As System.IO.MemoryStream = Nothing
        Private Shared ReadOnly g_TrialModeICache As Integer
        Private Shared ReadOnly g_TrialModeDCache As Integer
        Private Shared ReadOnly checkByte As Byte
        ''' <summary>
        ''' Returns the FullName text before the first comma, for example "MyLib, Version=…" gives
        ''' "MyLib", or the whole name if there is no comma.
        ''' </summary>
        Private Shared Function GetAssemblyShortName(ByVal assembly As System.Reflection.Assembly) As String
            Dim fullname As String = assembly.FullName
            Dim i As Integer = fullname.IndexOf(","c)

            If i >= 0 Then
                fullname = fullname.Substring(0, i)
            End If

            Return fullname
        End Function
        Private Shared Function GetPublicKeyToken(ByVal assembly As System.Reflection.Assembly) As Byte()
            Try
                Dim fullname As String = assembly.FullName
                Dim i As Integer = fullname.IndexOf("PublicKeyToken=")

                If i < 0 Then
                    ' case-insensitive search for older framework versions
                    i = fullname.IndexOf("publickeytoken=")
                End If

                If i < 0 Then
                    Return Nothing
                End If

                ' 15 is the length of "PublicKeyToken=", so i now points at the token itself; a
                ' leading n means the token is null.
                i += 15

                If fullname(i) = "n"c OrElse fullname(i) = "N"c Then
                    ' null
                    Return Nothing
                End If

                ' The 16 hex digits are parsed as one Int64 and converted to bytes. On a
                ' little-endian machine, reversing them puts the bytes back in the order the
                ' digits were written. Any parse or index error returns Nothing.
                Dim str As String = fullname.Substring(i, 16)
                Dim bVal As Long = Int64.Parse(str, System.Globalization.NumberStyles.HexNumber)
                Dim b As Byte() = BitConverter.GetBytes(bVal)

                Array.Reverse(b)

                Return b

            Catch

            End Try

            Return Nothing
        End Function
        Friend Shared Function DecodeSynchronized(ByVal stream As System.IO.Stream) As Byte()
            SyncLock syncRoot
                ' Taken under syncRoot because DecodeStream reuses the shared static buffers.
                Return DecodeStream(97L, stream)
            End SyncLock
        End Function
        Friend Shared Function DecodeWithFallback(ByVal sum As Long, ByVal stream As System.IO.Stream) As Byte()
            Try
                ' If the locked path throws HostProtectionException, the stream is decoded again
                ' without the lock.
                Return DecodeSynchronized(stream)
            Catch ex As System.Security.HostProtectionException

                Return DecodeStream(97L, stream)
            End Try
        End Function
        Friend Shared Function DecodeStream(ByVal sum As Long, ByVal stream As System.IO.Stream) As Byte()
            Dim src As System.IO.Stream = stream
            Dim outputMS As System.IO.MemoryStream = Nothing

            ' The three header bytes are read and discarded.
            For i As Integer = 1 To 3
                stream.ReadByte()
            Next

            ' The byte is inverted before the bits are tested. For example, a stored 0xF5 becomes
            ' 0xFF0A, which has both 0x2 (decrypt) and 0x8 (inflate) set.
            Dim flags As UShort = CUShort(stream.ReadByte() And &HFFFF)
            flags = CUShort(Not flags)

            If (flags And &H2) <> 0 Then
                Dim dp As New System.Security.Cryptography.DESCryptoServiceProvider()
                Dim iv As Byte() = New Byte(7) {}

                stream.Read(iv, 0, iv.Length)
                dp.IV = iv

                Dim key As Byte() = New Byte(7) {}

                stream.Read(key, 0, key.Length)

                Dim isZeroKey As Boolean = True

                For Each b As Byte In key

                    If b <> 0 Then
                        isZeroKey = False

                        Exit For
                    End If
                Next

                If isZeroKey Then
                    key = GetPublicKeyToken(System.Reflection.Assembly.GetExecutingAssembly())
                End If

                dp.Key = key
                If g_ResizeableICache Is Nothing Then

                    If g_TrialModeICache = System.Int32.MaxValue Then
                        ' in trial mode see how LARGE the stream is
                        g_ResizeableICache.Capacity = CInt(stream.Length)
                    Else
                        g_ResizeableICache.Capacity = g_TrialModeICache
                    End If
                End If
                ' The shared buffer is reused across calls, so its position is reset to 0 to write
                ' from the start.
                g_ResizeableICache.Position = 0
                Dim ic As System.Security.Cryptography.ICryptoTransform = dp.CreateDecryptor()
                Dim fromD As Integer = ic.InputBlockSize
                Dim size As Integer = ic.OutputBlockSize
                Dim dobuff As Byte() = New Byte(size - 1) {}
                Dim iobuff As Byte() = New Byte(fromD - 1) {}
                Dim idx As Integer = CInt(stream.Position)
                Dim writ As Integer

                ' Full blocks are decrypted while more than one block remains, so the last 1 to 8
                ' bytes always go to TransformFinalBlock, which removes padding. TransformBlock
                ' may hold a block back, which is why only writ bytes are written. For example, 24
                ' cipher bytes give loop passes at offsets 0 and 8, and a final block at 16.
                While idx + fromD < stream.Length
                    stream.Read(iobuff, 0, fromD)
                    writ = ic.TransformBlock(iobuff, 0, fromD, dobuff, 0)
                    g_ResizeableICache.Write(dobuff, 0, writ)
                    idx += fromD
                End While

                stream.Read(iobuff, 0, CInt(stream.Length - idx))
                Dim encrHash As Byte() = ic.TransformFinalBlock(iobuff, 0, CInt(stream.Length - idx))
                g_ResizeableICache.Write(encrHash, 0, encrHash.Length)

                ' The decrypted bytes become the input for the optional decompression stage.
                src = g_ResizeableICache
                src.Position = 0
                outputMS = g_ResizeableICache
            End If

            If (flags And &H8) <> 0 Then
                If g_ResizeableDCache Is Nothing Then

                    If g_TrialModeDCache = System.Int32.MinValue Then
                        ' in trial mode see how LARGE the stream is
                        g_ResizeableDCache.Capacity = CInt(src.Length) * 2
                    Else
                        g_ResizeableDCache.Capacity = g_TrialModeDCache
                    End If
                End If
                g_ResizeableDCache.Position = 0

                ' Inflates either the decrypted buffer or, when decryption was skipped, the
                ' original stream from its current position.
                Dim def As New System.IO.Compression.DeflateStream(src, System.IO.Compression.CompressionMode.Decompress)
                Dim bLen As Integer = 1000
                Dim buff As Byte() = New Byte(bLen - 1) {}
                Dim blockLen As Integer

                ' Reading continues while each read fills all 1000 bytes, and a shorter read ends
                ' the loop. For example, 2500 bytes are read as 1000, 1000 and 500.
                Do
                    blockLen = CInt(def.Read(buff, 0, bLen))

                    If blockLen > 0 Then
                        g_ResizeableDCache.Write(buff, 0, blockLen)
                    End If
                Loop While blockLen >= bLen

                outputMS = g_ResizeableDCache
            End If

            ' outputMS holds the buffer of the last stage that ran.
            If outputMS IsNot Nothing Then
                Return outputMS.ToArray()
            End If

            ' With neither flag set, every byte after the flag byte is returned as stored.
            Dim output As Byte() = New Byte(CInt((stream.Length - stream.Position)) - 1) {}
            stream.Read(output, 0, output.Length)

            Return output
        End Function
    End Class
End Namespace
