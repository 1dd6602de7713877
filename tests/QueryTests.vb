Imports TORRATIA

Public Class QueryTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        closeall()
    End Sub

    <Fact>
    Public Sub QueryOverHttpListsAndCompressesTheMissingFiles()
        Dim game As String = newgame("Maps/DM-Here.ut2", "Maps/DM-Gone.ut2", "System/Mine.u")
        write(Path.Combine(httproot, "DM-Here.ut2.uz2"), 100)
        Dim f As Form1 = configure(start(), game)
        f.Text2.Text = httpurl
        f.Check1.Checked = True
        f.command1.PerformClick()
        Assert.Contains("Files missing on redirect server:", f.rtstatus.Text)
        Assert.Contains("DM-Gone.ut2", f.rtstatus.Text)
        Assert.Contains("Mine.u", f.rtstatus.Text)
        Assert.DoesNotContain("DM-Here", f.rtstatus.Text)
        Assert.True(IO.File.Exists(Path.Combine(game, "Compressed", "DM-Gone.ut2.uz2")))
        Assert.True(f.command1.Enabled)
    End Sub

End Class
