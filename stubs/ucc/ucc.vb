' Stand-in for ucc.exe, the game's command-line tool: a plain program the user puts in the game's
' System folder. It does only what TORRATIA asks of it, with deflate as its compression.
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text

Module ucc

    ' The folder ucc.exe stands in: the game's System folder (started as "…\System\ucc.exe" too).
    ReadOnly sysfolder As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c))

    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: ucc compress|LZMACompress|decompress <file>, mastermd5 -f|-q <file>, umodunpack -l|-x <umod>")
            Return 1
        End If
        Dim target As String = args(args.Length - 1)
        If Not File.Exists(target) Then
            Console.WriteLine("Failed to find " & target)
            Return 1
        End If
        Select Case args(0).ToLower()
            Case "compress"
                Dim suffix As String = If(File.Exists(Path.Combine(sysfolder, "UnrealTournament.ini")), ".uz", ".uz2")
                Pack(target, target & suffix, CompressionMode.Compress)
            Case "lzmacompress"
                Pack(target, target & ".lzma", CompressionMode.Compress)
            Case "decompress"
                Pack(target, Path.Combine(sysfolder, Path.GetFileNameWithoutExtension(target)), CompressionMode.Decompress)
            Case "mastermd5"
                Dim data() As Byte = File.ReadAllBytes(target)
                If args(1) = "-q" Then Array.Resize(data, Math.Min(data.Length, 65536))
                Console.WriteLine("MD5 = [" & Hex(MD5.Create().ComputeHash(data)) & "]")
                If args(1) = "-f" Then Console.WriteLine("GUID = [" & Hex(PackageGuid(target)) & "]")
            Case "umodunpack"
                Return Umod(target, args(1) = "-x")
            Case Else
                Console.WriteLine("Unknown command " & args(0))
                Return 1
        End Select
        Return 0
    End Function

    Sub Pack(ByVal source As String, ByVal dest As String, ByVal mode As CompressionMode)
        Using input As Stream = File.OpenRead(source), output As Stream = File.Create(dest)
            If mode = CompressionMode.Compress Then
                Using z As New DeflateStream(output, mode)
                    input.CopyTo(z)
                End Using
            Else
                Using z As New DeflateStream(input, mode)
                    z.CopyTo(output)
                End Using
            End If
        End Using
        Console.WriteLine("Wrote " & dest)
    End Sub

    Function Hex(ByVal bytes() As Byte) As String
        Dim s As New StringBuilder()
        For Each b As Byte In bytes
            s.Append(b.ToString("x2"))
        Next
        Return s.ToString()
    End Function

    ' An Unreal package header holds its GUID at byte 36; any other file gets zeros.
    Function PackageGuid(ByVal file As String) As Byte()
        Dim data() As Byte = IO.File.ReadAllBytes(file)
        Dim guid(15) As Byte
        If data.Length >= 52 AndAlso BitConverter.ToUInt32(data, 0) = &H9E2A83C1UI Then Array.Copy(data, 36, guid, 0, 16)
        Return guid
    End Function

    ' A UMOD ends with a 20-byte trailer (magic, directory offset, size, version, CRC); the
    ' directory lists each file's name, offset, size and flags.
    Function Umod(ByVal file As String, ByVal extract As Boolean) As Integer
        Dim data() As Byte = IO.File.ReadAllBytes(file)
        Dim trailer As Integer = data.Length - 20
        If trailer < 0 OrElse BitConverter.ToUInt32(data, trailer) <> &H9FE3C5A3UI Then
            Console.WriteLine(file & " is not a UMOD file")
            Return 1
        End If
        Dim pos As Integer = BitConverter.ToInt32(data, trailer + 4)
        Dim count As Integer = CompactIndex(data, pos)
        Dim game As String = Path.GetDirectoryName(sysfolder)
        For i As Integer = 1 To count
            Dim length As Integer = CompactIndex(data, pos)
            Dim name As String = Encoding.ASCII.GetString(data, pos, length).TrimEnd(Chr(0))
            pos += length
            Dim offset As Integer = BitConverter.ToInt32(data, pos)
            Dim size As Integer = BitConverter.ToInt32(data, pos + 4)
            pos += 12
            Console.WriteLine(name)
            If extract Then
                Dim dest As String = Path.Combine(game, name.Replace("\"c, Path.DirectorySeparatorChar))
                Directory.CreateDirectory(Path.GetDirectoryName(dest))
                Using output As Stream = IO.File.Create(dest)
                    output.Write(data, offset, size)
                End Using
            End If
        Next
        Return 0
    End Function

    ' The engine's compact index: sign and 6 bits in the first byte, then 7 bits a byte.
    Function CompactIndex(ByVal data() As Byte, ByRef pos As Integer) As Integer
        Dim b As Integer = data(pos)
        pos += 1
        Dim value As Integer = b And &H3F
        Dim shift As Integer = 6
        Dim more As Boolean = (b And &H40) <> 0
        Dim negative As Boolean = (b And &H80) <> 0
        While more
            b = data(pos)
            pos += 1
            value = value Or ((b And &H7F) << shift)
            shift += 7
            more = (b And &H80) <> 0
        End While
        If negative Then value = -value
        Return value
    End Function

End Module
