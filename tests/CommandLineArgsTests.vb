<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CommandLineArgsTests

    <Fact>
    Public Sub ReadsSwitchesValuesAndThePhoto()
        ' Keys match without regard to case, so -artist answers to ARTIST. -Output splits at its
        ' first "=", which leaves a=b.png as the value. abc isn't a whole number, so IntValue
        ' falls back to 40. other.jpg is a second non-switch and is ignored.
        Dim Args As New CommandLineArgs({"-artist=The Band", "photo.jpg", "-Reset", "-Darken=abc", "-Output=a=b.png", "other.jpg"})
        Assert.True(Args.Has("Artist"))
        Assert.Equal("The Band", Args("ARTIST"))
        Assert.True(Args.Has("Reset"))
        Assert.Equal("", Args("Reset"))
        Assert.False(Args.Has("Album"))
        Assert.Equal("", Args("Album"))
        Assert.Equal(40, Args.IntValue("Darken", 40))
        Assert.Equal("a=b.png", Args.OutputFile)
        Assert.Equal("photo.jpg", Args.InputFile)
        Assert.False(Args.HelpRequested)
    End Sub

    <Fact>
    Public Sub ReadsWholeNumbersAndHelp()
        ' Only the leading dash marks a switch, so the value -5 parses as a negative number. Both
        ' -? and -HELP count as asking for help.
        Dim Args As New CommandLineArgs({"-Darken=-5", "-?"})
        Assert.Equal(-5, Args.IntValue("Darken", 40))
        Assert.True(Args.HelpRequested)
        Assert.True(New CommandLineArgs({"-HELP"}).HelpRequested)
    End Sub

    <Fact>
    Public Sub AnEmptyLineHasNothing()
        Dim Args As New CommandLineArgs(Array.Empty(Of String)())
        Assert.Equal("", Args.InputFile)
        Assert.False(Args.Has("Output"))
        Assert.False(Args.HelpRequested)
    End Sub

End Class
