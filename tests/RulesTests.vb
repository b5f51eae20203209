''' <summary>The Rules class, which the Inter-Club tab rests on.</summary>
Public Class RulesTests

    <Fact>
    Public Sub ChangedRulesSavedAndLoadedAgainKeepTheirValues()
        Using Box As New Sandbox
            ' The file is written in the Save format so that Rules can load it by name.
            Box.WriteRules("Spring", "Large inter-club competition", #3/1/2026#, "Image title", "by", "Entrant name", "(None)", "(None)")
            Dim Changed As New Rules("Spring")
            Changed.CompDate = #7/4/2026#
            Changed.MaxImagesPerPerson = 4
            Changed.File1 = "Sequence number"
            Changed.TieBreak2 = TieBreaks.LoseLast
            Changed.AllowTIFF = True
            ' Save writes the changed values over the same "Spring" file that the second Rules
            ' object reads.
            Changed.Save()

            Dim Loaded As New Rules("Spring")
            Assert.True(Loaded.Exists)
            Assert.Equal("Spring", Loaded.Comp)
            Assert.Equal(CompTypes.LargeInterclub, Loaded.CompType2)
            Assert.Equal(#7/4/2026#, Loaded.CompDate)
            Assert.Equal(4, Loaded.MaxImagesPerPerson)
            ' ImagesPerClub comes from the untouched "Images: 3" line, so values that were not
            ' changed must survive the save.
            Assert.Equal(3, Loaded.ImagesPerClub)
            Assert.Equal("Sequence number", Loaded.File1)
            Assert.Equal("by", Loaded.File2)
            Assert.Equal(TieBreaks.LoseLast, Loaded.TieBreak2)
            Assert.True(Loaded.AllowTIFF)
        End Using
    End Sub

    <Fact>
    Public Sub ChecksNamesAndTripleJudgeMarks()
        Using Box As New Sandbox
            ' The Triple Judge scheme requires marks divisible by 3.
            Box.WriteRules("Triple", "Club competition", #3/1/2026#, "Sequence number", "space", "Image title", "(None)", "(None)", "MarkScheme:  Triple Judge")
            Dim R As New Rules("Triple")

            ' An empty result means valid; apostrophes, ampersands, spaces and hyphens are
            ' accepted.
            Assert.Equal("", R.isValidComp("Bath & Wells' Open-2"))
            Assert.Equal("Name contains invalid characters or is empty", R.isValidComp(""))
            Assert.Equal("Name contains invalid characters or is empty", R.isValidComp("A/B"))

            Assert.Equal("", R.isValidMinMark("3", "30"))
            ' The second argument is the maximum mark, which bounds the minimum: range 1 to 30.
            Assert.Equal("Not divisible by 3", R.isValidMinMark("4", "30"))
            Assert.Equal("Not in range 1 to 30", R.isValidMinMark("33", "30"))
            Assert.Equal("", R.isValidMaxMark("30", "3"))
            Assert.Equal("Not divisible by 3", R.isValidMaxMark("31", "3"))
            ' For the maximum, the given minimum of 3 is the lower bound and 50 the upper.
            Assert.Equal("Not in range 3 to 50", R.isValidMaxMark("51", "3"))
            Assert.Equal("Not numeric or empty", R.isValidMaxMark("", "3"))
        End Using
    End Sub

    <Fact>
    Public Sub ChecksFileNameComponents()
        ' No name is given, so only the fields set below matter.
        Dim R As New Rules()
        R.File1 = "Image title"
        R.File3 = "Entrant name"
        ' Entrant name is already taken by File3.
        Assert.Equal("Duplicate file name component", R.isValidFNComp("Entrant name", 1))
        Assert.Equal("First component cannot be empty", R.isValidFNComp("(None)", 1))
        ' "space" depends on File1, so changing File1 to Sequence number makes the same call
        ' valid.
        Assert.Equal("'space' only allowed after Sequence or Reference number", R.isValidFNComp("space", 2))
        Assert.Equal("", R.isValidFNComp("by", 2))
        R.File1 = "Sequence number"
        Assert.Equal("", R.isValidFNComp("space", 2))
    End Sub

    <Fact>
    Public Sub ParsesFileNamesByTheTemplate()
        Dim Seq, Title, Author, Club As String
        Dim R As New Rules()
        R.File1 = "Sequence number" : R.File2 = "space" : R.File3 = "Image title"
        ' The leading dot is dropped, "_" becomes a space and the double space is reduced to one;
        ' with no entrant or club in the template, "Anon" and "-" are filled in.
        Assert.True(R.ParseFN("12 .Sunset_over  sea", Seq, Title, Author, Club))
        Assert.Equal({"12", "Sunset over sea", "Anon", "-"}, {Seq, Title, Author, Club})

        R.File1 = "Image title" : R.File2 = "by" : R.File3 = "Entrant name"
        ' "By" matches the "by" separator regardless of case.
        Assert.True(R.ParseFN("Sunrise By Jane Doe", Seq, Title, Author, Club))
        Assert.Equal({"", "Sunrise", "Jane Doe", "-"}, {Seq, Title, Author, Club})
        ' A name without the separator does not fit the template.
        Assert.False(R.ParseFN("Sunrise", Seq, Title, Author, Club))
    End Sub

End Class
