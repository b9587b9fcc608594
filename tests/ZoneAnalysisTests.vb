Imports TP_IN_OUT_Lib

Public Class ZoneAnalysisTests

    <Fact>
    Public Sub UniformFile_GivesTrappedRatioSharesAndRatings()
        Dim tView As ctrlLCSAnalyzer = LoadView(Uniform())

        Assert.Equal(1 - 4 * Math.PI * 100 / 2000, tView._pTrappedRatio, 3)
        ' A zone's share is its part of the sphere times the light that leaves: UH holds 0.413.
        Assert.Equal(0.2596F, tView._pValue_UH)
        Assert.Equal(0.0273F, tView._pValue_BVH)
        Assert.Equal(1 - tView._pTrappedRatio, ShareSum(tView), 3)
        ' UH 519 lm passes 500, FVH and BVH 55 lm pass 10, BH 103 lm stays under 110.
        Assert.Equal({"B0", "U4", "G1"}, {tView._pBacklightRating, tView._pUplightRating, tView._pGlareRating})
    End Sub

    <Fact>
    Public Sub Ratings_FollowDocumentAndLuminaireType()
        Dim tView As ctrlLCSAnalyzer = LoadView(Street())
        ' No uplight: an integral equal to the threshold 0 does not count.
        Assert.Equal({"B2", "U0", "G2"}, {tView._pBacklightRating, tView._pUplightRating, tView._pGlareRating})

        ' TM-15-07 also rates FVH and BVH as uplight.
        tView._pBUGRatingDoc = enumLCS.BUGRatingDocType.TM_15_07
        Assert.Equal({"B2", "U1", "G2"}, {tView._pBacklightRating, tView._pUplightRating, tView._pGlareRating})

        ' BH 608 lm passes the asymmetric 500 but not the symmetric 660.
        tView._pLuminiareType = enumLCS.GlareRatingType.QSymmteric_Type_V_Vs
        Assert.Equal({"B2", "U1", "G1"}, {tView._pBacklightRating, tView._pUplightRating, tView._pGlareRating})
    End Sub

    <Fact>
    Public Sub TrappedRatio_ReadByFileType()
        ' Rated lumens -1 (absolute photometry): the ratio stays as it was, and all light leaves.
        Dim tAbsolute As ctrlLCSAnalyzer = LoadView(Uniform(-1))
        Assert.Equal(0.0F, tAbsolute._pTrappedRatio)
        Assert.Equal(0.4132F, tAbsolute._pValue_UH)

        ' EULUMDAT: one plane of 50 cd/klm from one 2000 lm lamp.
        Dim tLines As New List(Of String) From {"made", "1", "1", "1", "0", "19", "10", "", "", "", "", ""}
        tLines.AddRange({"100", "100", "50", "100", "100", "0", "0", "0", "0", "50", "62.8", "1", "0", "1", "1", "LED", "2000", "4000", "80", "20"})
        tLines.AddRange(Enumerable.Repeat("0.5", 10))
        tLines.Add("0")
        tLines.AddRange(Thetas.Select(Function(t) t.ToString()))
        tLines.AddRange(Enumerable.Repeat("50", 19))
        Dim tFile As String = WriteFile(tLines, ".ldt")
        Assert.Equal(0.372, LoadView(tFile)._pTrappedRatio, 3)

        ' A TP Standard 2008 source takes the first lamp set's lumens.
        Dim tStandard As New clsLDT(tFile)
        tStandard.TPOutputType = enumInputFileType.Type.vTP_Standard_2008
        Dim tView As New ctrlLCSAnalyzer
        tView.vTPOutput = tStandard
        Assert.Equal(0.372, tView._pTrappedRatio, 3)
    End Sub

End Class
