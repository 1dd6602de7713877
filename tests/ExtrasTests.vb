Imports System.Security.Cryptography
Imports TORRATIA

''' <summary>
''' Each test makes its own game folder and starts the program anew; Dispose closes every open form
''' and drops unused dialog answers so nothing carries into the next test.
''' </summary>
Public Class ExtrasTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        closeall()
    End Sub

    <Fact>
    Public Sub CompressAndDecompressOneFileOrABatch()
        Dim game As String = newgame("Maps/DM-One.ut2", "Maps/DM-Two.ut2", "Maps/DM-Three.ut2")
        Dim f As Form1 = configure(start(), game)
        ' Answers are queued before the click because the click opens a modal dialog; the helpers'
        ' timer types this path into its file name box and presses Open.
        answer(Path.Combine(game, "Maps", "DM-One.ut2"), "Open")
        f.MnuCompress.PerformClick()
        answer(Nothing, "OK")
        ' Several files are picked at once by typing each path in quotes, separated by a space.
        answer("""" & Path.Combine(game, "Maps", "DM-Two.ut2") & """ """ & Path.Combine(game, "Maps", "DM-Three.ut2") & """", "Open")
        f.mnuBatchCompress.PerformClick()
        For Each name As String In {"DM-One", "DM-Two", "DM-Three"}
            Assert.True(IO.File.Exists(Path.Combine(game, "Compressed", name & ".ut2.uz2")), name)
        Next
        ' The game's own package of that name stays in System.
        IO.File.Copy(Path.Combine(game, "Maps", "DM-One.ut2"), Path.Combine(game, "System", "DM-One.ut2"))
        answer(Path.Combine(game, "Compressed", "DM-One.ut2.uz2"), "Open")
        f.mnuDecompress.PerformClick()
        answer(Nothing, "OK")
        answer("""" & Path.Combine(game, "Compressed", "DM-Two.ut2.uz2") & """", "Open")
        f.mnuBatchDecompress.PerformClick()
        For Each name As String In {"DM-One", "DM-Two"}
            ' Each decompressed file must match its 5000-byte original byte for byte, and the
            ' DM-One copy put in System must still be there afterwards.
            Assert.Equal(IO.File.ReadAllBytes(Path.Combine(game, "Maps", name & ".ut2")), IO.File.ReadAllBytes(Path.Combine(game, "Decompressed", name & ".ut2")))
        Next
        Assert.True(IO.File.Exists(Path.Combine(game, "System", "DM-One.ut2")))
        Assert.DoesNotContain("FAIL", f.rtstatus.Text)
    End Sub

    <Fact>
    Public Sub Md5ToolAndBatchMd5()
        Dim game As String = newgame("System/Sum.u")
        Dim package As String = Path.Combine(game, "System", "Sum.u")
        Dim md5 As String = BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(IO.File.ReadAllBytes(package))).Replace("-", "").ToLower()
        Dim f As Form1 = configure(start(), game)
        f.mnuMD5.PerformClick()
        Dim tool As frmMD5 = Application.OpenForms.OfType(Of frmMD5)().Single()
        tool.TextBox3.Text = package
        tool.Button1.PerformClick()
        Assert.Equal(md5, tool.TextBox1.Text)
        ' The game root holds no ucc.exe, so the tool must refuse with its error text.
        Form1.uccpath = game
        tool.Button1.PerformClick()
        Assert.Equal("Your path to ucc.exe isn't valid", tool.rtb1.Text)
        Form1.uccpath = Path.Combine(game, "System")
        answer(package, "Open")
        f.mnuFullMD5.PerformClick()
        Assert.Contains("Sum.u  MD5: " & md5 & "  GUID: ", f.rtstatus.Text)
    End Sub

    <Fact>
    Public Sub UmodListContentsAndInstaller()
        Dim game As String = newgame()
        Dim umod As String = Path.Combine(game, "Mod.ut4mod")
        ' The file begins with "mapdata" (7 bytes at offset 0) and "codedata" (8 bytes at 7), so
        ' the directory starts at offset 15.
        Dim data As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("mapdata"))
        data.AddRange(Text.Encoding.ASCII.GetBytes("codedata"))
        Dim directory As Integer = data.Count
        ' The file count 2 is below 64, so a single byte is a whole compact index.
        data.Add(2)
        For Each entry As Object() In {New Object() {"Maps\DM-Mod.ut2", 0, 7}, New Object() {"System\Mod.u", 7, 8}}
            ' The length byte counts the trailing NUL: "Maps\DM-Mod.ut2" has 15 characters, so 16.
            data.Add(CByte(entry(0).Length + 1))
            data.AddRange(Text.Encoding.ASCII.GetBytes(entry(0) & Chr(0)))
            ' Offset, size and flags as three 4-byte values, the 12 bytes the reader steps over
            ' after each name.
            For Each value As Integer In {entry(1), entry(2), 0}
                data.AddRange(BitConverter.GetBytes(value))
            Next
        Next
        ' Trailer: magic, directory offset, total size, version 1, CRC 0; the list is built before
        ' the trailer is appended, so data.Count + 20 is the final length.
        For Each value As UInteger In {&H9FE3C5A3UI, directory, data.Count + 20, 1, 0}
            data.AddRange(BitConverter.GetBytes(value))
        Next
        IO.File.WriteAllBytes(umod, data.ToArray())
        Dim f As Form1 = configure(start(), game)
        answer(umod, "Open")
        f.mnuUList.PerformClick()
        Assert.Contains("Maps\DM-Mod.ut2", f.rtstatus.Text)
        answer(umod, "Open")
        f.mnuUinstall.PerformClick()
        ' Installing unpacks each entry under the game folder, the parent of System.
        Assert.Equal("mapdata", IO.File.ReadAllText(Path.Combine(game, "Maps", "DM-Mod.ut2")))
        Assert.Equal("codedata", IO.File.ReadAllText(Path.Combine(game, "System", "Mod.u")))
    End Sub

    <Fact>
    Public Sub CacheConverterCopiesCachedFilesUnderTheirRealNames()
        ' DM-Kept.ut2 already sits in Convert\Maps, so with overwrite off BBBB is skipped and only
        ' AAAA is converted.
        Dim game As String = newgame("Cache/AAAA.uxx", "Cache/BBBB.uxx", "Convert/Maps/DM-Kept.ut2")
        IO.File.WriteAllLines(Path.Combine(game, "Cache", "cache.ini"), {"[Cache]", "AAAA=DM-Cached.ut2", "BBBB=DM-Kept.ut2"})
        Dim f As Form1 = configure(start(), game)
        f.mnuConvertCache.PerformClick()
        Dim converter As frmCache = Application.OpenForms.OfType(Of frmCache)().Single()
        converter.TextBox1.Text = Path.Combine(game, "Convert")
        converter.CheckBox1.Checked = True
        converter.CheckBox2.Checked = True
        converter.Button2.PerformClick()
        Assert.Equal("1 files converted, 1 skipped.", converter.Label2.Text)
        Assert.True(IO.File.Exists(Path.Combine(game, "Convert", "Maps", "DM-Cached.ut2")))
        Assert.False(IO.File.Exists(Path.Combine(game, "Cache", "AAAA.uxx")))
        Assert.Equal({"[Cache]", "BBBB=DM-Kept.ut2"}, IO.File.ReadAllLines(Path.Combine(game, "Cache", "cache.ini")))
        Assert.Equal("True", Form1.cdelete)
    End Sub

End Class
