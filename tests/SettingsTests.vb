Imports System.IO

Public Class SettingsTests
    <Fact>
    Public Sub WrittenSettingIsReadBackAndKeysIgnoreCase()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "wa1-ini-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Dim IniFile As String = Path.Combine(Dir, "Profile.ini")
        WriteINIString(IniFile, "Paths", "LogoFile", "first.png")
        WriteINIString(IniFile, "Other", "Key", "x")
        WriteINIString(IniFile, "PATHS", "logofile", "team.png")
        Assert.Equal("team.png", ReadINIString("paths", "LOGOFILE", IniFile))
        Assert.Equal("x", ReadINIString("Other", "Key", IniFile))
        Assert.Equal("", ReadINIString("Paths", "Missing", IniFile))
        Assert.Equal("", ReadINIString("Paths", "LogoFile", Path.Combine(Dir, "none.ini")))
        Assert.Equal(1, File.ReadAllLines(IniFile).Count(Function(l) l.ToLower().StartsWith("logofile=")))
    End Sub
End Class
