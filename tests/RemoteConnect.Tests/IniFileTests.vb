Public Class IniFileTests

    <Fact>
    Public Sub GetIntegerReadsTheKeyOrGivesTheDefault()
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllText(path, "[Other]" & vbLf & "return=7" & vbLf & "[VELMETIA]" & vbLf & " return = 0 " & vbLf)
        Dim ini As New IniFile(path)

        Assert.Equal(0, ini.GetInteger("VELMETIA", "return", Integer.MinValue))
        Assert.Equal(Integer.MinValue, ini.GetInteger("VELMETIA", "missing", Integer.MinValue))
        Assert.Equal(Integer.MinValue, New IniFile(path & ".absent").GetInteger("VELMETIA", "return", Integer.MinValue))
    End Sub
End Class
