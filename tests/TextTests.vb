Imports System.IO

''' <summary>
''' The language job: InitStatic takes the texts of the chosen language file over the built-in
''' Japanese, and keeps the Japanese when the file cannot be read.
''' </summary>
<Collection("Forms")>
Public Class TextTests
    ''' <summary>
    ''' Sets LanguageName, reruns InitStatic so the text tables are rebuilt, and returns the
    ''' previous name so the caller can restore it in Finally.
    ''' </summary>
    Private Shared Function UseLanguage(ByVal name As String) As String
        Dim settings = Global.prjDungeon.My.MySettings.Default
        Dim saved As String = settings.LanguageName
        settings.LanguageName = name
        mdlStatic.InitStatic()
        Return saved
    End Function

    <Fact>
    Public Sub ChosenLanguageFileReplacesDefaultTexts()
        ' Loads the default first, to capture the built-in text for entry 12.
        UseLanguage(DEFAULT_LANGAGE)
        Dim jaContinue As String = MENU_(12)
        Dim dir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "language")
        Directory.CreateDirectory(dir)
        Dim file As String = Path.Combine(dir, "zzTextTest.dat")
        ' Each line is a table name, an index and a text, separated by tabs. Lines starting with
        ' "#" and blank lines are skipped, so entry 12 keeps its default text while entries 11 and
        ' 20 are replaced.
        IO.File.WriteAllText(file, "# comment" & vbLf & "MENU_" & vbTab & "11" & vbTab & "New game" & vbLf &
                             "# MENU_" & vbTab & "12" & vbTab & "skipped" & vbLf & vbLf &
                             "HINT_" & vbTab & "20" & vbTab & "Extra hint" & vbLf, System.Text.Encoding.UTF8)
        Dim saved As String = UseLanguage("zzTextTest")
        Try
            Assert.Equal("New game", MENU_(11))
            Assert.Equal(jaContinue, MENU_(12))
            Assert.Equal("Extra hint", HINT_(20))
        Finally
            UseLanguage(saved)
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub EveryHintIsInTheRangeTheResultWindowDraws()
        ' frmResult shows HINT_(ShakeDice(UBound(HINT_))), and ShakeDice gives 1 to n.
        Dim saved As String = UseLanguage(DEFAULT_LANGAGE)
        Try
            ' Both languages are checked: entry 0 is never drawn, since the dice start at 1, and
            ' stays empty. Every drawn hint must begin with the same three characters as hint 1.
            For Each name As String In New String() {DEFAULT_LANGAGE, "English"}
                UseLanguage(name)
                Assert.Equal("", HINT_(0))
                For i As Integer = 1 To UBound(HINT_)
                    Assert.StartsWith(HINT_(1).Substring(0, 3), HINT_(i))
                Next
            Next
        Finally
            UseLanguage(saved)
        End Try
    End Sub

    <Fact>
    Public Sub UnreadableLanguageFileLeavesDefaultTexts()
        UseLanguage(DEFAULT_LANGAGE)
        Dim jaNewGame As String = MENU_(11)
        ' No such file exists, so InitStatic keeps the default texts and MSG_ keeps its length of
        ' 133.
        Dim saved As String = UseLanguage("zzNoSuchLanguage")
        Try
            Assert.Equal(jaNewGame, MENU_(11))
            Assert.Equal(133, MSG_.Length)
        Finally
            UseLanguage(saved)
        End Try
    End Sub
End Class
