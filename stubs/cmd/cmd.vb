' Stand-in for cmd.exe (%COMSPEC%): runs "/c <batch>" where the batch holds the two commands
' TORRATIA writes, dir /s/b "<folder>\<pattern>" >"<list>" and del "<file>", one a line.
Imports System.IO
Imports System.Text.RegularExpressions

Module cmd

    Function Main(ByVal args() As String) As Integer
        Dim batch As String = String.Join(" ", args).Substring(3).Trim(""""c)
        For Each line As String In File.ReadAllLines(batch)
            Dim dir As Match = Regex.Match(line, "^dir /s/b ""(.*)\\([^\\]*)"" >""(.*)""$", RegexOptions.IgnoreCase)
            Dim del As Match = Regex.Match(line, "^del ""(.*)""$", RegexOptions.IgnoreCase)
            If dir.Success Then
                Dim found As New List(Of String)
                Dim pattern As New Regex("^" & Regex.Escape(dir.Groups(2).Value.Replace("%%", "%")).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
                ' A folder that does not exist gives an empty list, as cmd's dir does.
                If Directory.Exists(dir.Groups(1).Value.Replace("%%", "%")) Then
                    For Each f As String In Directory.GetFiles(dir.Groups(1).Value.Replace("%%", "%"), "*", SearchOption.AllDirectories)
                        If pattern.IsMatch(Path.GetFileName(f)) Then found.Add(f)
                    Next
                End If
                File.WriteAllLines(dir.Groups(3).Value.Replace("%%", "%"), found)
            ElseIf del.Success Then
                File.Delete(del.Groups(1).Value.Replace("%%", "%"))
            End If
        Next
        Return 0
    End Function

End Module
