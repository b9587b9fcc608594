''' <summary>
''' Checks that enumLCS maps its option values and the names shown in the options lists both ways:
''' each name list comes in a fixed order, each value gives its name, GlareRatingType.None gives an
''' empty name, and each listed name gives back its value.
''' </summary>
Public Class EnumLCSTests

    <Fact>
    Public Sub OptionListNames_LookUpBothWays()
        Assert.Equal({"TM-15-07", "TM-15-11"}, enumLCS.GetNames_BUGRating())
        Assert.Equal({"Asymmetrical Types", "Quadrilateral Symmetrical"}, enumLCS.GetNames_GlareRating())

        Assert.Equal("TM-15-11", enumLCS.GetName_String(enumLCS.BUGRatingDocType.TM_15_11))
        Assert.Equal("Quadrilateral Symmetrical", enumLCS.GetName_String(enumLCS.GlareRatingType.QSymmteric_Type_V_Vs))
        Assert.Equal("", enumLCS.GetName_String(enumLCS.GlareRatingType.None))

        Assert.Equal(enumLCS.BUGRatingDocType.TM_15_11, enumLCS.GetBUGRating("TM-15-11"))
        Assert.Equal(enumLCS.GlareRatingType.QSymmteric_Type_V_Vs, enumLCS.GetGlareRating("Quadrilateral Symmetrical"))
        ' A name with no match gives the first value.
        Assert.Equal(enumLCS.BUGRatingDocType.TM_15_07, enumLCS.GetBUGRating("TM-99"))
        Assert.Equal(enumLCS.GlareRatingType.Asymmetric_Type_I_II_III_IV, enumLCS.GetGlareRating(""))
    End Sub

End Class
