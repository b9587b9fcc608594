' Turns a luminaire's candela distribution into ten zone shares and BUG ratings, and draws them as
' a polar chart on the control. Calculation_Run gets the candela source. While
' mIsUseTrappedRatioInFile is set, it may first derive a trapped-light ratio from the file, and it
' clears the flag when it does so. Calculate_LCS_Value then integrates intensity over fixed
' theta/phi zones into the mInteValue_* fields and scales them into the mValue_* shares.
' DisplayRefresh_Run calls DrawLCSBmp, which sizes each zone's wedge by its share relative to the
' largest share, then adds divider lines, labels, the trapped disc and a caption whose second line
' comes from GetRating or GetRating11. The drawing helpers and the mouse readout each recompute
' the same chart center from client size, caption band and bottom margin, so those formulas must
' stay identical.
Option Explicit On
Option Strict On

Imports System.Math
Imports Util.fFileProcess
Imports Util.fMath
Imports MathLib
Imports TP_IN_OUT_Lib
Imports ctrlVirtualCtrl_Candela
Imports System.Drawing.Drawing2D

Partial Public Class ctrlLCSAnalyzer
    Inherits ctrlVirtualCtrl_Candela.ctrlVirtualCtrl_Candela

    ''' <summary>
    ''' When True, the next Calculation_Run tries to read the trapped ratio from the loaded file and
    ''' then sets this back to False. Later runs reuse whatever _pTrappedRatio holds, unless a
    ''' caller sets this to True again.
    ''' </summary>
    Public mIsUseTrappedRatioInFile As Boolean = True

#Region " Variables"
    ''' <summary>
    ''' Zone shares of the total, filled by Calculate_LCS_Value and rounded to 4 decimals. The
    ''' defaults sum to 1.0 (0.08+0.12+0.1+0.1+0.05+0.15+0.1+0.05+0.1+0.15), so a chart can be drawn
    ''' before any calculation.
    ''' </summary>
    Private mValue_UH As Single = 0.08F
    Private mValue_UL As Single = 0.12F

    Private mValue_FVH As Single = 0.1F
    Private mValue_FH As Single = 0.1F
    Private mValue_FM As Single = 0.05F
    Private mValue_FL As Single = 0.15F

    Private mValue_BL As Single = 0.1F
    Private mValue_BM As Single = 0.05F
    Private mValue_BH As Single = 0.1F
    Private mValue_BVH As Single = 0.15F

    ''' <summary>
    ''' Raw integrated intensity per zone, as returned by cCandelaDistribute.IgrtRadIntensity. The
    ''' ratings compare these raw values, not the shares, against their thresholds. They start at 0,
    ''' so ratings read before a calculation come out as B0, U0 and G0.
    ''' </summary>
    Private mInteValue_UH As Double = 0
    Private mInteValue_UL As Double = 0

    Private mInteValue_FVH As Double = 0
    Private mInteValue_FH As Double = 0
    Private mInteValue_FM As Double = 0
    Private mInteValue_FL As Double = 0

    Private mInteValue_BL As Double = 0
    Private mInteValue_BM As Double = 0
    Private mInteValue_BH As Double = 0
    Private mInteValue_BVH As Double = 0

    Private mColor_F As Color = Color.Red
    Private mColor_B As Color = Color.Blue
    Private mColor_U As Color = Color.Lime

    Private mCaptionLine1 As String = "LUMINAIRE CLASSIFICATION SYSTEM"
    Private mCaptionLine2 As String = ""
    Private mCaptionFont As New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Private mShowCaption As Boolean = True
    ''' <summary>
    ''' Caption band height in percent of the usable height (client height minus mBottomBlankHeight)
    ''' that the layout actually uses. DrawLCSBmp resets it to 0 when the first caption line is
    ''' empty and to mCaptionRegionSet otherwise, so the mouse readout uses the value from the last
    ''' draw.
    ''' </summary>
    Private mCaptionRegin As Integer = 20
    ''' <summary>
    ''' Caption band percentage as set through _pCaptionRegion; it only reaches the layout through
    ''' mCaptionRegin.
    ''' </summary>
    Private mCaptionRegionSet As Integer = 20
    Private mTagFont As Font = Me.Font
    Private mTagColor As Color = Color.Black

    ''' <summary>
    ''' Label distance as a fraction of the chart radius; 0.8 puts each tag at 80% of the way out.
    ''' </summary>
    Private mTagRd As Single = 0.8F
    ''' <summary>
    ''' Fraction of emitted light treated as trapped. It shrinks the shares to 1 minus this value in
    ''' total and sets the radius of the white "Trapped" disc at the chart center.
    ''' </summary>
    Private mTrappedRatio As Single = 0.0F
    Private mGlareRatingType As enumLCS.GlareRatingType = enumLCS.GlareRatingType.Asymmetric_Type_I_II_III_IV
    Private mBUGRatingDoc As enumLCS.BUGRatingDocType = enumLCS.BUGRatingDocType.TM_15_11
    ''' <summary>
    ''' Pixels kept free at the bottom of the control; every center and size formula subtracts this
    ''' from the client height first.
    ''' </summary>
    Private mBottomBlankHeight As Integer = 10

    ''' <summary>
    ''' Caption band height in percent; 20 means the top 20% of the usable height holds the two
    ''' caption lines.
    ''' </summary>
    Public Property _pCaptionRegion() As Integer
        Get
            Return mCaptionRegionSet
        End Get
        Set(ByVal value As Integer)
            mCaptionRegionSet = value
        End Set
    End Property

    Public Property _pLuminiareType() As enumLCS.GlareRatingType
        Get
            Return mGlareRatingType
        End Get
        Set(ByVal value As enumLCS.GlareRatingType)
            mGlareRatingType = value
        End Set
    End Property

    Public Property _pBUGRatingDoc() As enumLCS.BUGRatingDocType
        Get
            Return mBUGRatingDoc
        End Get
        Set(ByVal value As enumLCS.BUGRatingDocType)
            mBUGRatingDoc = value
        End Set
    End Property

    Public Property _pCaptionFont() As Font
        Get
            Return mCaptionFont
        End Get
        Set(ByVal value As Font)
            mCaptionFont = value
        End Set
    End Property

    Public Property _pShowCaption() As Boolean
        Get
            Return mShowCaption
        End Get
        Set(ByVal value As Boolean)
            mShowCaption = value
        End Set
    End Property

    Public Property _pCaptionLine() As String
        Get
            Return mCaptionLine1
        End Get
        Set(ByVal value As String)
            mCaptionLine1 = value
        End Set
    End Property

    Public Property _pColor_F() As Color
        Get
            Return mColor_F
        End Get
        Set(ByVal value As Color)
            mColor_F = value
        End Set
    End Property

    Public Property _pColor_B() As Color
        Get
            Return mColor_B
        End Get
        Set(ByVal value As Color)
            mColor_B = value
        End Set
    End Property

    Public Property _pColor_U() As Color
        Get
            Return mColor_U
        End Get
        Set(ByVal value As Color)
            mColor_U = value
        End Set
    End Property
    Public Property _pFont_Tag() As Font
        Get
            Return mTagFont
        End Get
        Set(ByVal value As Font)
            mTagFont = value
        End Set
    End Property
    Public Property _pTagColor() As Color
        Get
            Return mTagColor
        End Get
        Set(ByVal value As Color)
            mTagColor = value
        End Set
    End Property

    ''' <summary>
    ''' Values above 1 are stored as 1, so tags never sit beyond the chart radius; values at or
    ''' below 1 are stored as given.
    ''' </summary>
    Public Property _pTagRd() As Single
        Get
            Return mTagRd
        End Get
        Set(ByVal value As Single)
            If value > 1 Then
                mTagRd = 1
            Else
                mTagRd = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Calculate_LCS_Value writes through this setter, so after a calculation it holds the ratio
    ''' that was used for the shares.
    ''' </summary>
    Public Property _pTrappedRatio() As Single
        Get
            Return mTrappedRatio
        End Get
        Set(ByVal value As Single)
            mTrappedRatio = value
        End Set
    End Property

    Public Property _pBottomBlankHeight() As Integer
        Get
            Return mBottomBlankHeight
        End Get
        Set(ByVal value As Integer)
            mBottomBlankHeight = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only shares. They change only when Calculate_LCS_Value runs, and DrawLCSBmp,
    ''' GetTextResult and the mouse readout format them as percentages.
    ''' </summary>
    Public ReadOnly Property _pValue_UH() As Single
        Get
            Return mValue_UH
        End Get
    End Property
    Public ReadOnly Property _pValue_UL() As Single
        Get
            Return mValue_UL
        End Get
    End Property

    Public ReadOnly Property _pValue_FVH() As Single
        Get
            Return mValue_FVH
        End Get
    End Property

    Public ReadOnly Property _pValue_FH() As Single
        Get
            Return mValue_FH
        End Get
    End Property

    Public ReadOnly Property _pValue_FM() As Single
        Get
            Return mValue_FM
        End Get
    End Property

    Public ReadOnly Property _pValue_FL() As Single
        Get
            Return mValue_FL
        End Get
    End Property

    Public ReadOnly Property _pValue_BL() As Single
        Get
            Return mValue_BL
        End Get
    End Property

    Public ReadOnly Property _pValue_BM() As Single
        Get
            Return mValue_BM
        End Get
    End Property

    Public ReadOnly Property _pValue_BH() As Single
        Get
            Return mValue_BH
        End Get
    End Property

    Public ReadOnly Property _pValue_BVH() As Single
        Get
            Return mValue_BVH
        End Get
    End Property

    ''' <summary>
    ''' mCaptionLine2 is set only by ResetCaptionLine2, which runs while a captioned chart is drawn,
    ''' so this stays empty until such a draw has happened.
    ''' </summary>
    Public ReadOnly Property _pBugRatingInfo() As String
        Get
            Return mCaptionLine2
        End Get

    End Property
    ''' <summary>
    ''' Picks the threshold set by _pBUGRatingDoc; any document type other than the two handled
    ''' gives an empty string. The uplight and glare properties below follow the same dispatch.
    ''' </summary>
    Public ReadOnly Property _pBacklightRating() As String
        Get
            Select Case _pBUGRatingDoc
                Case enumLCS.BUGRatingDocType.TM_15_07
                    Return GetRating(enumLCS.RatingType.Backlight, _pLuminiareType)
                Case enumLCS.BUGRatingDocType.TM_15_11
                    Return GetRating11(enumLCS.RatingType.Backlight, _pLuminiareType)
            End Select
            Return ""
        End Get
    End Property
    Public ReadOnly Property _pUplightRating() As String
        Get
            Select Case _pBUGRatingDoc
                Case enumLCS.BUGRatingDocType.TM_15_07
                    Return GetRating(enumLCS.RatingType.Uplight, _pLuminiareType)
                Case enumLCS.BUGRatingDocType.TM_15_11
                    Return GetRating11(enumLCS.RatingType.Uplight, _pLuminiareType)
            End Select
            Return ""
        End Get
    End Property
    Public ReadOnly Property _pGlareRating() As String
        Get
            Select Case _pBUGRatingDoc
                Case enumLCS.BUGRatingDocType.TM_15_07
                    Return GetRating(enumLCS.RatingType.Glare, _pLuminiareType)
                Case enumLCS.BUGRatingDocType.TM_15_11
                    Return GetRating11(enumLCS.RatingType.Glare, _pLuminiareType)
            End Select
            Return ""
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Builds one rating letter plus a number. For each zone that feeds the rating, the zone scores
    ''' i+1 for the highest threshold index i its integrated value strictly exceeds. The result is
    ''' the highest score over those zones, from 0 up to 5.
    ''' </summary>
    Private Function GetRating11(ByVal aType As enumLCS.RatingType, ByVal TypeForGlareRating As enumLCS.GlareRatingType) As String
        ' Five ascending thresholds per zone map to ratings 1 to 5; a value at or below the first
        ' threshold scores 0.
        Dim tBacklight_BH() As Integer = {110, 500, 1000, 2500, 5000}
        Dim tBacklight_BM() As Integer = {220, 1000, 2500, 5000, 8500}
        Dim tBacklight_BL() As Integer = {110, 500, 1000, 2500, 5000}

        ' Both uplight tables start at 0, so any positive integrated uplight already scores at
        ' least U1.
        Dim tUplight_UH() As Integer = {0, 10, 100, 500, 1000}
        Dim tUplight_UL() As Integer = {0, 10, 100, 500, 1000}

        ' Very-high-angle front and back zones share one glare table, which GetRating replaces
        ' with {10, 250, 375, 500, 750}.
        Dim tGlare_FVH() As Integer = {10, 100, 225, 500, 750}
        Dim tGlare_BVH() As Integer = {10, 100, 225, 500, 750}

        Dim tGlare_FH() As Integer = {660, 1800, 5000, 7500, 12000}
        ' For glare, the back-high zone uses the backlight thresholds for asymmetric luminaires
        ' and the front-high thresholds for symmetric ones.
        Dim tGlare_BH_Asymmetric() As Integer = {110, 500, 1000, 2500, 5000}
        Dim tGlare_BH_Symmetric() As Integer = {660, 1800, 5000, 7500, 12000}

        ' Holds the worst score so far across zones; each loop below may only raise it.
        Dim tRating As Integer = 0
        Select Case aType
            Case enumLCS.RatingType.Backlight
                For i As Integer = 0 To tBacklight_BH.Length - 1
                    ' The i + 1 > tRating test keeps the maximum over zones. Example: BH = 600
                    ' scores 2 (exceeds 110 and 500), BM = 3000 scores 3 (exceeds 220, 1000, 2500)
                    ' and BL = 50 scores 0, giving "B3".
                    If mInteValue_BH > tBacklight_BH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tBacklight_BM.Length - 1
                    If mInteValue_BM > tBacklight_BM(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tBacklight_BL.Length - 1
                    If mInteValue_BL > tBacklight_BL(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                Return "B" & tRating.ToString()
            Case enumLCS.RatingType.Uplight
                For i As Integer = 0 To tUplight_UH.Length - 1
                    If mInteValue_UH > tUplight_UH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tUplight_UL.Length - 1
                    If mInteValue_UL > tUplight_UL(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                Return "U" & tRating.ToString()
            Case enumLCS.RatingType.Glare
                For i As Integer = 0 To tGlare_FVH.Length - 1
                    If mInteValue_FVH > tGlare_FVH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tGlare_BVH.Length - 1
                    If mInteValue_BVH > tGlare_BVH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tGlare_FH.Length - 1
                    If mInteValue_FH > tGlare_FH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                ' Only the two luminaire types listed add the back-high zone to the glare rating;
                ' GlareRatingType.None or any other value leaves it out, so glare then rests on
                ' FVH, BVH and FH alone.
                Select Case TypeForGlareRating
                    Case enumLCS.GlareRatingType.Asymmetric_Type_I_II_III_IV
                        For i As Integer = 0 To tGlare_BH_Asymmetric.Length - 1
                            If mInteValue_BH > tGlare_BH_Asymmetric(i) AndAlso i + 1 > tRating Then
                                tRating = i + 1
                            End If
                        Next
                    Case enumLCS.GlareRatingType.QSymmteric_Type_V_Vs
                        For i As Integer = 0 To tGlare_BH_Symmetric.Length - 1
                            If mInteValue_BH > tGlare_BH_Symmetric(i) AndAlso i + 1 > tRating Then
                                tRating = i + 1
                            End If
                        Next
                End Select
                Return "G" & tRating.ToString()
            ' Rating types other than the three handled return an empty string, not "0".
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Same max-over-zones scoring as GetRating11, but with the other threshold set. Uplight also
    ''' weighs the very-high-angle zones, and glare uses a different very-high-angle table.
    ''' </summary>
    Private Function GetRating(ByVal aType As enumLCS.RatingType, ByVal TypeForGlareRating As enumLCS.GlareRatingType) As String
        Dim tBacklight_BH() As Integer = {110, 500, 1000, 2500, 5000}
        Dim tBacklight_BM() As Integer = {220, 1000, 2500, 5000, 8500}
        Dim tBacklight_BL() As Integer = {110, 500, 1000, 2500, 5000}

        Dim tUplight_UH() As Integer = {0, 10, 100, 500, 1000}
        Dim tUplight_UL() As Integer = {0, 10, 100, 500, 1000}
        ' Only three thresholds here, so FVH or BVH alone can raise the uplight rating to at most
        ' U3; higher uplight scores come from UH or UL.
        Dim tUplight_FVH() As Integer = {10, 75, 150}
        Dim tUplight_BVH() As Integer = {10, 75, 150}

        ' The steps between 10 and 500 differ from GetRating11's {10, 100, 225, 500, 750}, so the
        ' same light can get a lower glare rating under this set.
        Dim tGlare_FVH() As Integer = {10, 250, 375, 500, 750}
        Dim tGlare_BVH() As Integer = {10, 250, 375, 500, 750}

        Dim tGlare_FH() As Integer = {660, 1800, 5000, 7500, 12000}
        Dim tGlare_BH_Asymmetric() As Integer = {110, 500, 1000, 2500, 5000}
        Dim tGlare_BH_Symmetric() As Integer = {660, 1800, 5000, 7500, 12000}

        Dim tRating As Integer = 0
        Select Case aType
            Case enumLCS.RatingType.Backlight
                For i As Integer = 0 To tBacklight_BH.Length - 1
                    If mInteValue_BH > tBacklight_BH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tBacklight_BM.Length - 1
                    If mInteValue_BM > tBacklight_BM(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tBacklight_BL.Length - 1
                    If mInteValue_BL > tBacklight_BL(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                Return "B" & tRating.ToString()
            Case enumLCS.RatingType.Uplight
                For i As Integer = 0 To tUplight_UH.Length - 1
                    If mInteValue_UH > tUplight_UH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tUplight_UL.Length - 1
                    If mInteValue_UL > tUplight_UL(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tUplight_FVH.Length - 1
                    If mInteValue_FVH > tUplight_FVH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tUplight_BVH.Length - 1
                    If mInteValue_BVH > tUplight_BVH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next

                Return "U" & tRating.ToString()
            Case enumLCS.RatingType.Glare
                For i As Integer = 0 To tGlare_FVH.Length - 1
                    If mInteValue_FVH > tGlare_FVH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tGlare_BVH.Length - 1
                    If mInteValue_BVH > tGlare_BVH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                For i As Integer = 0 To tGlare_FH.Length - 1
                    If mInteValue_FH > tGlare_FH(i) AndAlso i + 1 > tRating Then
                        tRating = i + 1
                    End If
                Next
                Select Case TypeForGlareRating
                    Case enumLCS.GlareRatingType.Asymmetric_Type_I_II_III_IV
                        For i As Integer = 0 To tGlare_BH_Asymmetric.Length - 1
                            If mInteValue_BH > tGlare_BH_Asymmetric(i) AndAlso i + 1 > tRating Then
                                tRating = i + 1
                            End If
                        Next
                    Case enumLCS.GlareRatingType.QSymmteric_Type_V_Vs
                        For i As Integer = 0 To tGlare_BH_Symmetric.Length - 1
                            If mInteValue_BH > tGlare_BH_Symmetric(i) AndAlso i + 1 > tRating Then
                                tRating = i + 1
                            End If
                        Next
                End Select

                Return "G" & tRating.ToString()
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Fetches the candela table in radians from the source and hands it to the array-based
    ''' overload.
    ''' </summary>
    Private Sub Calculate_LCS_Value(ByVal tSrc As vVirtualCandelaSrc, ByVal tTrappedRatio As Single)
        Dim aThetaRadList() As Double = Nothing
        Dim aPhiRadList() As Double = Nothing
        Dim aValueArray(,) As Double = Nothing

        ' Fills the three arrays through ByRef parameters; they start as Nothing and are not
        ' checked afterwards.
        tSrc.GetCandela_Rad(aValueArray, aThetaRadList, aPhiRadList, False)
        Calculate_LCS_Value(aThetaRadList, aPhiRadList, aValueArray, tTrappedRatio)
    End Sub
    ''' <summary>
    ''' Integrates intensity over ten zones and stores both the raw totals and their shares. Theta
    ''' bands run 0-30, 30-60, 60-80 and 80-90 below the horizontal, then 90-100 and 100-180 above
    ''' it. Front zones cover phi 0-90 plus 270-360, back zones cover 90-270, and uplight covers the
    ''' full 0-360, so together the zones tile the whole sphere once.
    ''' </summary>
    Private Sub Calculate_LCS_Value(ByVal ThetaRadList() As Double, ByVal PhiRadList() As Double, ByVal ValueArray(,) As Double, ByVal tTrappedRatio As Single)
        Dim tTheta1, tTheta2 As Double
        Dim tPhi1, tPhi2 As Double
        ' D2R converts degrees to radians, the unit the integrator receives here.
        tTheta1 = 100 * D2R
        tTheta2 = 180 * D2R

        tPhi1 = 0
        tPhi2 = 360 * D2R
        ' UH is the band from 100 to 180 degrees all around; UL below takes the 90-100 band.
        mInteValue_UH = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100)

        tTheta1 = 90 * D2R
        tTheta2 = 100 * D2R
        tPhi1 = 0 * D2R
        tPhi2 = 360 * D2R
        mInteValue_UL = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100)

        tTheta1 = 80 * D2R
        tTheta2 = 90 * D2R
        tPhi1 = 0 * D2R
        tPhi2 = 90 * D2R
        ' Front zones span phi 270-360 and 0-90, which wraps past 0, so each is integrated as two
        ' quadrants (0-90, then 270-360) and added.
        mInteValue_FVH = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100) + cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1 + 270 * D2R, tPhi2 + 270 * D2R, 100, 100)

        tTheta1 = 60 * D2R
        tTheta2 = 80 * D2R
        tPhi1 = 0 * D2R
        tPhi2 = 90 * D2R
        mInteValue_FH = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100) + cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1 + 270 * D2R, tPhi2 + 270 * D2R, 100, 100)

        tTheta1 = 30 * D2R
        tTheta2 = 60 * D2R
        tPhi1 = 0 * D2R
        tPhi2 = 90 * D2R
        mInteValue_FM = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100) + cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1 + 270 * D2R, tPhi2 + 270 * D2R, 100, 100)

        tTheta1 = 0 * D2R
        tTheta2 = 30 * D2R
        tPhi1 = 0 * D2R
        tPhi2 = 90 * D2R
        mInteValue_FL = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100) + cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1 + 270 * D2R, tPhi2 + 270 * D2R, 100, 100)

        ' Back zones need no split because phi 90-270 is one continuous range.
        tTheta1 = 0 * D2R
        tTheta2 = 30 * D2R
        tPhi1 = 90 * D2R
        tPhi2 = 270 * D2R
        mInteValue_BL = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100)

        tTheta1 = 30 * D2R
        tTheta2 = 60 * D2R
        tPhi1 = 90 * D2R
        tPhi2 = 270 * D2R
        mInteValue_BM = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100)

        tTheta1 = 60 * D2R
        tTheta2 = 80 * D2R
        tPhi1 = 90 * D2R
        tPhi2 = 270 * D2R
        mInteValue_BH = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100)

        tTheta1 = 80 * D2R
        tTheta2 = 90 * D2R
        tPhi1 = 90 * D2R
        tPhi2 = 270 * D2R
        mInteValue_BVH = cCandelaDistribute.IgrtRadIntensity(ThetaRadList, PhiRadList, ValueArray, tTheta1, tTheta2, tPhi1, tPhi2, 100, 100)

        ' Sum over all ten zones, i.e., the integral over the full sphere; it is the denominator
        ' for every share.
        Dim tTotal As Double = mInteValue_UH + mInteValue_UL + mInteValue_FVH + mInteValue_FH + mInteValue_FM + mInteValue_FL + mInteValue_BL + mInteValue_BM + mInteValue_BH + mInteValue_BVH

        _pTrappedRatio = tTrappedRatio
        Dim tFactor As Double = 1.0F - tTrappedRatio

        ' Dividing by total/(1 - trapped) equals multiplying by (1 - trapped)/total, so the shares
        ' add up to 1 - trapped before rounding. Example: trapped 0.2, total 1000, FL 300 gives a
        ' multiplier of 1250 and an FL share of 0.24.
        Dim tMultipler As Double = tTotal / tFactor

        ' Rounding to 4 decimals keeps one decimal place when the shares are shown as percentages.
        mValue_UH = CSng(Round(mInteValue_UH / tMultipler, 4))
        mValue_UL = CSng(Round(mInteValue_UL / tMultipler, 4))
        mValue_FVH = CSng(Round(mInteValue_FVH / tMultipler, 4))
        mValue_FH = CSng(Round(mInteValue_FH / tMultipler, 4))
        mValue_FM = CSng(Round(mInteValue_FM / tMultipler, 4))
        mValue_FL = CSng(Round(mInteValue_FL / tMultipler, 4))
        mValue_BL = CSng(Round(mInteValue_BL / tMultipler, 4))
        mValue_BM = CSng(Round(mInteValue_BM / tMultipler, 4))
        mValue_BH = CSng(Round(mInteValue_BH / tMultipler, 4))
        mValue_BVH = CSng(Round(mInteValue_BVH / tMultipler, 4))
    End Sub
    ''' <summary>
    ''' Renders the whole chart into a new bitmap the size of the client area and hands it back
    ''' through the ByRef parameter, replacing whatever the caller held.
    ''' </summary>
    Private Sub DrawLCSBmp(ByRef tBMP As Bitmap)
        tBMP = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
        Dim tg As Graphics = Graphics.FromImage(tBMP)
        Try

        tg.Clear(Color.White)
        ' Largest of the ten shares. Each wedge's radius is scaled by share/tMax, so the biggest
        ' zone always reaches the full chart radius.
        Dim tMax As Single = GetMaxValue()

        ' An empty first caption line draws no caption band; the set region comes back with a
        ' caption.
        mCaptionRegin = If(_pCaptionLine = "", 0, _pCaptionRegion)
        Dim tLength As Integer = Min(Me.ClientSize.Width, Me.ClientSize.Height)

        If mShowCaption Then
            ' With a caption, the chart diameter is limited to the height below the band. Example:
            ' 600x500 client, 10 px bottom, 20% band gives 0.8 * 490 = 392, the smaller of 600 and
            ' 392, so tMaxRd = 196.
            tLength = CInt(Min(Me.ClientSize.Width, (100 - mCaptionRegin) / 100 * (Me.ClientSize.Height - mBottomBlankHeight)))
        End If
        Dim tMaxRd As Double = tLength / 2
        ' The trapped disc takes the inner part of the radius, and negative ratios count as 0.
        ' Example: ratio 0.2 with tMaxRd 196 gives 39 px, leaving 157 px of available radius for
        ' the zone wedges.
        Dim tWhiteRd As Integer = CInt(Max(0, mTrappedRatio) * tMaxRd)

        ' Wedges grow outward from the trapped disc, so a share equal to tMax reaches tWhiteRd +
        ' tAvailableRd = tMaxRd.
        Dim tAvailableRd As Double = tMaxRd - tWhiteRd
        'Draw Luminaire
        Dim aColorRd As Integer
        '========================================
        'Draw Front LCS Region
        '======================================
        'Draw FVH
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_FVH / tMax)
        ' DrawPie uses GDI+ angles, which run clockwise from the right-hand horizontal in screen
        ' space. Front zones therefore fill 0-90 (right, below the horizontal), back zones 90-180
        ' (left, below), and uplight 180-360 (above).
        DrawPie(tg, 0, 10, mColor_F, aColorRd, tWhiteRd)
        'Draw FH
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_FH / tMax)
        DrawPie(tg, 10, 20, mColor_F, aColorRd, tWhiteRd)
        'Draw FM
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_FM / tMax)
        DrawPie(tg, 30, 30, mColor_F, aColorRd, tWhiteRd)
        'Draw FL
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_FL / tMax)
        DrawPie(tg, 60, 30, mColor_F, aColorRd, tWhiteRd)
        '=================================
        'Draw back LCS region
        '=========================
        'Draw BL
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_BL / tMax)
        DrawPie(tg, 90, 30, mColor_B, aColorRd, tWhiteRd)
        'Draw BM
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_BM / tMax)
        DrawPie(tg, 120, 30, mColor_B, aColorRd, tWhiteRd)
        'Draw BH
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_BH / tMax)
        DrawPie(tg, 150, 20, mColor_B, aColorRd, tWhiteRd)
        'Draw BVH
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_BVH / tMax)
        DrawPie(tg, 170, 10, mColor_B, aColorRd, tWhiteRd)
        '===================================================
        'Draw UL
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_UL / tMax)
        DrawPie(tg, 180, 10, mColor_U, aColorRd, tWhiteRd)
        'Draw UH
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_UH / tMax)
        ' UH sweeps 160 degrees from 190 to 350, the top of the chart between the two 10-degree UL
        ' slices at 180-190 and 350-360.
        DrawPie(tg, 190, (345 - 185), mColor_U, aColorRd, tWhiteRd)
        'Draw UL
        aColorRd = tWhiteRd + CInt(tAvailableRd * mValue_UL / tMax)
        DrawPie(tg, 350, 10, mColor_U, aColorRd, tWhiteRd)
        '===========================================
        'Draw lines
        DrawLine(tg, 0, CInt(tMaxRd))
        DrawLine(tg, 10, CInt(tMaxRd))
        DrawLine(tg, 170, CInt(tMaxRd))
        DrawLine(tg, 180, CInt(tMaxRd))
        DrawLine(tg, 190, CInt(tMaxRd))
        DrawLine(tg, 210, CInt(tMaxRd))
        DrawLine(tg, 240, CInt(tMaxRd))
        DrawLine(tg, 270, CInt(tMaxRd))
        DrawLine(tg, 300, CInt(tMaxRd))
        DrawLine(tg, 330, CInt(tMaxRd))
        DrawLine(tg, 350, CInt(tMaxRd))

        ' Tags use the counterclockwise convention, so 5 lands in the right-hand UL slice and 185
        ' in the BVH wedge just below the left horizontal. The "%" in the format multiplies by
        ' 100, e.g., 0.08 shows as "UL:(8.0%)".
        PrintTag(tg, 5, CInt(tLength / 2 * mTagRd), Format(_pValue_UL, "UL:(0.0%)"))
        PrintTag(tg, 90, CInt(tLength / 2 * mTagRd), Format(_pValue_UH, "UH:(0.0%)"))
        PrintTag(tg, 185, CInt(tLength / 2 * mTagRd), Format(_pValue_BVH, "BVH:(0.0%)"))
        PrintTag(tg, 200, CInt(tLength / 2 * mTagRd), Format(_pValue_BH, "BH:(0.0%)"))
        PrintTag(tg, 225, CInt(tLength / 2 * mTagRd), Format(_pValue_BM, "BM:(0.0%)"))
        PrintTag(tg, 255, CInt(tLength / 2 * mTagRd), Format(_pValue_BL, "BL:(0.0%)"))
        PrintTag(tg, 285, CInt(tLength / 2 * mTagRd), Format(_pValue_FL, "FL:(0.0%)"))
        PrintTag(tg, 315, CInt(tLength / 2 * mTagRd), Format(_pValue_FM, "FM:(0.0%)"))
        PrintTag(tg, 340, CInt(tLength / 2 * mTagRd), Format(_pValue_FH, "FH:(0.0%)"))
        PrintTag(tg, 355, CInt(tLength / 2 * mTagRd), Format(_pValue_FVH, "FVH:(0.0%)"))
        ' Center of the area below the caption band: the band height plus half the rest. Example:
        ' 490 usable px with a 20% band gives 98 + 196 = 294.
        Dim CenterY As Integer = CInt((Me.ClientSize.Height - mBottomBlankHeight) / 2)
        If mShowCaption Then
            CenterY = CInt(mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight) + (100 - mCaptionRegin) / 100 * (Me.ClientSize.Height - mBottomBlankHeight) / 2)
        End If
        ' The disc is painted after the wedges so it covers their inner parts, with "Trapped" just
        ' above the center line and the percentage just below it.
        If mTrappedRatio > 0 Then
            tg.FillEllipse(Brushes.White, CInt(Me.ClientSize.Width / 2) - tWhiteRd, CenterY - tWhiteRd, 2 * tWhiteRd, 2 * tWhiteRd)
            tg.DrawEllipse(Pens.Black, CInt(Me.ClientSize.Width / 2) - tWhiteRd, CenterY - tWhiteRd, 2 * tWhiteRd, 2 * tWhiteRd)
            tg.DrawString("Trapped", mTagFont, Brushes.Black, CInt(Me.ClientSize.Width / 2) - CInt(tg.MeasureString("Trapped", mTagFont).Width / 2), CenterY - CInt(tg.MeasureString("Trapped", mTagFont).Height))
            tg.DrawString(Format(mTrappedRatio, " 0.0%"), mTagFont, Brushes.Black, CInt(Me.ClientSize.Width / 2) - CInt(tg.MeasureString(Format(mTrappedRatio, " 0.0%"), mTagFont).Width / 2), CenterY)
        End If
        If mShowCaption Then
            Dim tCaptionWidth As Integer = CInt(tg.MeasureString(mCaptionLine1, mCaptionFont).Width)
            ' The first caption line is centered horizontally and ends at the middle of the band,
            ' and the second line starts at that middle.
            tg.DrawString(mCaptionLine1, mCaptionFont, Brushes.Black, CInt(0.5 * Me.ClientSize.Width - 0.5 * tCaptionWidth), CInt(0.5 * mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight) - mCaptionFont.Height))
            ' Must run before the second line is measured and drawn, because it builds
            ' mCaptionLine2 from the current integrated values.
            ResetCaptionLine2()
            tCaptionWidth = CInt(tg.MeasureString(mCaptionLine2, mCaptionFont).Width)
            tg.DrawString(mCaptionLine2, mCaptionFont, Brushes.Black, CInt(0.5 * Me.ClientSize.Width - 0.5 * tCaptionWidth), CInt(0.5 * mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight)))

        End If
        Finally
        tg.Dispose()
        tg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sorts a copy of the ten shares ascending and takes the last, i.e., the largest share.
    ''' </summary>
    Private Function GetMaxValue() As Single
        Dim tArray() As Single = {mValue_UH, mValue_UL, mValue_FVH, mValue_FH, mValue_FM, mValue_FL, mValue_BL, mValue_BM, mValue_BH, mValue_BVH}
        Array.Sort(tArray)

        ' If every share is 0, the result is 0 and the wedge radius divisions in DrawLCSBmp fail;
        ' DisplayRefresh_Run catches such exceptions.
        Return tArray(9)
    End Function

    ''' <summary>
    ''' Builds the "(BUG RATING = Bx-Ux-Gx)" line from the document type's rating set. Backlight and
    ''' uplight get GlareRatingType.None because their scoring ignores it, and glare gets the
    ''' current luminaire type.
    ''' </summary>
    Private Sub ResetCaptionLine2()
        Select Case _pBUGRatingDoc
            Case enumLCS.BUGRatingDocType.TM_15_07
                mCaptionLine2 = "(BUG RATING = " & GetRating(enumLCS.RatingType.Backlight, enumLCS.GlareRatingType.None) & "-" & GetRating(enumLCS.RatingType.Uplight, enumLCS.GlareRatingType.None) & "-" & GetRating(enumLCS.RatingType.Glare, mGlareRatingType) & ")"
            Case enumLCS.BUGRatingDocType.TM_15_11
                mCaptionLine2 = "(BUG RATING = " & GetRating11(enumLCS.RatingType.Backlight, enumLCS.GlareRatingType.None) & "-" & GetRating11(enumLCS.RatingType.Uplight, enumLCS.GlareRatingType.None) & "-" & GetRating11(enumLCS.RatingType.Glare, mGlareRatingType) & ")"
        End Select

    End Sub
    ''' <summary>
    ''' Draws a black radius from the chart center out to Rd at a counterclockwise angle in degrees,
    ''' using the same center rule as DrawPie and PrintTag.
    ''' </summary>
    Private Sub DrawLine(ByVal grp As Graphics, ByVal Deg As Integer, ByVal Rd As Integer)
        Dim CenterX As Integer = CInt(Me.ClientSize.Width / 2)
        Dim CenterY As Integer = CInt((Me.ClientSize.Height - mBottomBlankHeight) / 2)
        If mShowCaption Then
            CenterY = CInt(mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight) + (100 - mCaptionRegin) / 100 * (Me.ClientSize.Height - mBottomBlankHeight) / 2)
        End If
        ' Screen Y grows downward, so the sine is subtracted to make positive angles point up.
        grp.DrawLine(Pens.Black, CenterX, CenterY, CInt(CenterX + Rd * Cos(Deg * D2R)), CInt(CenterY - Rd * Sin(Deg * D2R)))
    End Sub
    ''' <summary>
    ''' Fills one wedge from StarDeg sweeping WidthDeg clockwise, with a radial gradient from white
    ''' at the center to aColor at the rim. A zero or negative radius draws nothing, which is how
    ''' empty zones disappear.
    ''' </summary>
    Private Sub DrawPie(ByVal grp As Graphics, ByVal StarDeg As Integer, ByVal WidthDeg As Integer, ByVal aColor As Color, _
                  ByVal ColorRadius As Integer, ByVal WhiteCircularRd As Integer)
        Dim CenterX As Integer = CInt(Me.ClientSize.Width / 2)
        Dim CenterY As Integer = CInt((Me.ClientSize.Height - mBottomBlankHeight) / 2)
        If mShowCaption Then
            CenterY = CInt(mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight) + (100 - mCaptionRegin) / 100 * (Me.ClientSize.Height - mBottomBlankHeight) / 2)
        End If

        Dim tPath As GraphicsPath = Nothing
        Dim tPathGB As PathGradientBrush = Nothing
        Dim tBlend As Drawing2D.Blend = Nothing

        ' Negative trapped radii are treated as 0 for the gradient.
        If ColorRadius > 0 Then
            WhiteCircularRd = Max(0, WhiteCircularRd)

            'Draw Colored Area
            'define brush
            tPath = New GraphicsPath
            ' The gradient path and the pie share one bounding circle, so the gradient lines up
            ' exactly with the wedge's rim.
            tPath.AddEllipse(CenterX - ColorRadius, CenterY - ColorRadius, 2 * ColorRadius, 2 * ColorRadius)
            tPathGB = New PathGradientBrush(tPath)
            tPathGB.CenterColor = Color.White
            tBlend = New Drawing2D.Blend
            ' The middle blend stop sits where the trapped disc edge falls, as a fraction of the
            ' colored radius. Example: ColorRadius 196 with WhiteCircularRd 39 puts it at about
            ' 0.80.
            tBlend.Positions = New Single() {0, CSng((ColorRadius - WhiteCircularRd) / ColorRadius), 1.0F}
            tBlend.Factors = New Single() {0.0F, 0.9F, 1.0F}
            tPathGB.Blend = tBlend
            tPathGB.SurroundColors = New Color() {aColor}

            ' The brush and path are created per wedge and disposed right after the fill.
            grp.FillPie(tPathGB, CenterX - ColorRadius, CenterY - ColorRadius, 2 * ColorRadius, 2 * ColorRadius, StarDeg, WidthDeg)
            tPathGB.Dispose()
            tPath.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Draws aString centered on the point Rd pixels from the chart center at a counterclockwise
    ''' angle Deg, in the tag font and color.
    ''' </summary>
    Private Sub PrintTag(ByVal grp As Graphics, ByVal Deg As Integer, ByVal Rd As Integer, ByVal aString As String)
        Dim CenterX As Integer = CInt(Me.ClientSize.Width / 2)

        Dim CenterY As Integer = CInt((Me.ClientSize.Height - mBottomBlankHeight) / 2)
        If mShowCaption Then
            CenterY = CInt(mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight) + (100 - mCaptionRegin) / 100 * (Me.ClientSize.Height - mBottomBlankHeight) / 2)
        End If
        Dim tStrWidth As Integer = CInt(grp.MeasureString(aString, mTagFont).Width)
        Dim tStrHeight As Integer = CInt(grp.MeasureString(aString, mTagFont).Height)

        Dim tBrush As Brush = New SolidBrush(mTagColor)
        ' Half the measured width and height are subtracted so the text's middle, not its top-left
        ' corner, lands on the computed point.
        grp.DrawString(aString, mTagFont, tBrush, CInt(CenterX + Rd * Cos(Deg * D2R) - tStrWidth / 2), CInt(CenterY - Rd * Sin(Deg * D2R) - tStrHeight / 2))
        tBrush.Dispose()


    End Sub

#Region "Overrides"
    ''' <summary>
    ''' Sets the control's display name, minimum size and the input file types it accepts.
    ''' </summary>
    Public Overrides Sub Initialize()
        vCtrlName = "LCS Analysis"
        vMinimumSize = New System.Drawing.Size(600, 500)
        vSupportInputType = New List(Of enumInputFileType.Type)
        vSupportInputType.Add(enumInputFileType.Type.vLuminaire_IES)
        vSupportInputType.Add(enumInputFileType.Type.vLuminaire_LD2)
        vSupportInputType.Add(enumInputFileType.Type.vLuminaire_LDT)
        vSupportInputType.Add(enumInputFileType.Type.vTP_Photopia)

        vSupportInputType.Add(enumInputFileType.Type.vTP_VirtualCandela)

        vSupportInputType.Add(enumInputFileType.Type.vTP_Advanced_2008)
        vSupportInputType.Add(enumInputFileType.Type.vTP_Advanced_2009)
        vSupportInputType.Add(enumInputFileType.Type.vTP_Advanced_2010)


        vSupportInputType.Add(enumInputFileType.Type.vTP_Standard_2008)
        vSupportInputType.Add(enumInputFileType.Type.vTP_Standard_2009)
        vSupportInputType.Add(enumInputFileType.Type.vTP_Standard_2010)

        vSupportInputType.Add(enumInputFileType.Type.vTP_Word_2010)

    End Sub
    ''' <summary>
    ''' Prepares the candela source, optionally derives the trapped ratio from the file, and
    ''' computes all zone values.
    ''' </summary>
    Protected Overrides Sub Calculation_Run()

        ' The source is built only once from vTPOutput and then reused on later runs.
        If vSrc Is Nothing Then vSrc = vTPOutput.GenCandelaSrc()
        If mIsUseTrappedRatioInFile Then
            ' Cleared before the type check, so a file type with no trapped-ratio rule also
            ' consumes the one-time read.
            mIsUseTrappedRatioInFile = False
            Select Case CType(vSrc, cTPOutput).TPOutputType
                Case enumInputFileType.Type.vLuminaire_IES, enumInputFileType.Type.vLuminaire_LD2, enumInputFileType.Type.vLuminaire_LDT

                    Dim tIES As iIES = CType(vSrc, iIES)
                    ' Ratio of emitted flux to rated lamp lumens. Example: flux 8000, multiplier
                    ' 1, 5000 lm x 2 lamps gives 0.8, so the trapped ratio becomes 0.2. Results of
                    ' 0 or less, or 1 or more, leave the ratio unchanged.
                    Dim tVal As Double = (vSrc.GetTotalFlux * tIES._pMultiplier) / (tIES._pRatedLumens * tIES._pNumOfLamps)
                    If tVal > 0 And tVal < 1 Then
                        _pTrappedRatio = CSng(1 - tVal)
                    End If
                Case enumInputFileType.Type.vTP_Standard_2008
                    Dim tLDT As clsLDT = CType(vSrc, clsLDT)
                    ' Standard 2008 output is read as clsLDT and uses the first rated-lumens entry
                    ' for the same calculation.
                    Dim tVal As Double = (vSrc.GetTotalFlux * tLDT._pMultiplier) / (tLDT._pRatedLumens(0) * tLDT._pNumOfLamps)
                    If tVal > 0 And tVal < 1 Then
                        _pTrappedRatio = CSng(1 - tVal)
                    End If
            End Select

        End If
        ' Uses the current _pTrappedRatio, whether derived just above, set through the property,
        ' or left from an earlier run.
        Calculate_LCS_Value(vSrc, _pTrappedRatio)
    End Sub

    Public Overrides Function GetOptionsForm() As System.Type
        Return GetType(frmOptions_LCS)

    End Function
    ''' <summary>
    ''' Builds the hover text naming the zone under the cursor, its share and a signed angle. 0
    ''' means straight down, 90 horizontal and 180 straight up; positive values are on the right
    ''' (front) and negative on the left (back).
    ''' </summary>
    Protected Overrides Sub RefreshMouseMoveString(ByVal tMouseLoc As System.Drawing.Point)

        Dim tCenter As Point = New Point(CInt(Me.ClientSize.Width / 2), CInt((Me.ClientSize.Height - mBottomBlankHeight) / 2))
        If mShowCaption Then
            tCenter = New Point(tCenter.X, CInt(mCaptionRegin / 100 * (Me.ClientSize.Height - mBottomBlankHeight) + (100 - mCaptionRegin) / 100 * (Me.ClientSize.Height - mBottomBlankHeight) / 2))
        End If
        ' Y is flipped so the vector points up for cursor positions above the chart center.
        Dim tvec As New MathLib.struVector(tMouseLoc.X - tCenter.X, tCenter.Y - tMouseLoc.Y, 0)

        Dim tAngle As Double = 0
        If tvec.X > 0 And tvec.Y > 0 Then
            ' Upper right: 90 plus the angle above the horizontal. Example: 20 degrees above gives
            ' 110, beyond 100, so the text reads UH; up to 10 degrees above stays UL.
            tAngle = 90 + tvec.Angle_deg(New MathLib.struVector(1, 0, 0))
            If tAngle > 100 Then
                vMouseMoveString = Format(_pValue_UH, "UH:(0.0%) @ ") & tAngle.ToString("0.##°")
            Else
                vMouseMoveString = Format(_pValue_UL, "UL:(0.0%) @ ") & tAngle.ToString("0.##°")
            End If
        ElseIf tvec.X < 0 And tvec.Y > 0 Then
            tAngle = -90 - tvec.Angle_deg(New MathLib.struVector(-1, 0, 0))
            If tAngle < -100 Then
                vMouseMoveString = Format(_pValue_UH, "UH:(0.0%) @ ") & tAngle.ToString("0.##°")
            Else
                vMouseMoveString = Format(_pValue_UL, "UL:(0.0%) @ ") & tAngle.ToString("0.##°")
            End If

        ElseIf tvec.X > 0 And tvec.Y < 0 Then
            ' Lower right: 90 minus the angle below the horizontal. Example: 15 degrees below
            ' gives 75, which falls in the 60-80 band and reads FH.
            tAngle = 90 - tvec.Angle_deg(New MathLib.struVector(1, 0, 0))
            If tAngle > 80 Then
                vMouseMoveString = Format(_pValue_FVH, "FVH:(0.0%) @ ") & tAngle.ToString("0.##°")
            ElseIf tAngle > 60 Then
                vMouseMoveString = Format(_pValue_FH, "FH:(0.0%) @ ") & tAngle.ToString("0.##°")
            ElseIf tAngle > 30 Then
                vMouseMoveString = Format(_pValue_FM, "FM:(0.0%) @ ") & tAngle.ToString("0.##°")
            Else
                vMouseMoveString = Format(_pValue_FL, "FL:(0.0%) @ ") & tAngle.ToString("0.##°")
            End If
        ElseIf tvec.X < 0 And tvec.Y < 0 Then
            ' Lower left mirrors the front with negative angles. Example: 45 degrees below gives
            ' -45, inside -30 to -60, which reads BM.
            tAngle = -90 + tvec.Angle_deg(New MathLib.struVector(-1, 0, 0))
            If tAngle < -80 Then
                vMouseMoveString = Format(_pValue_BVH, "BVH:(0.0%) @ ") & tAngle.ToString("0.##°")
            ElseIf tAngle < -60 Then
                vMouseMoveString = Format(_pValue_BH, "BH:(0.0%) @ ") & tAngle.ToString("0.##°")
            ElseIf tAngle < -30 Then
                vMouseMoveString = Format(_pValue_BM, "BM:(0.0%) @ ") & tAngle.ToString("0.##°")
            Else
                vMouseMoveString = Format(_pValue_BL, "BL:(0.0%) @ ") & tAngle.ToString("0.##°")
            End If
        ElseIf tvec.X = 0 Or tvec.Y = 0 Then
            vMouseMoveString = ""

        End If

    End Sub

    ''' <summary>
    ''' Returns the control name, a generation timestamp and the ten zone shares as percentage
    ''' lines, in the same order as the chart tags.
    ''' </summary>
    Public Overrides Function GetTextResult() As System.Collections.Generic.List(Of String)
        Dim tListResults As New List(Of String)

        tListResults.Add(vCtrlName)
        ' Uses the local clock at the time of the call, not the time of the last calculation.
        tListResults.Add("Data generated at " & Date.Now.ToShortTimeString & ", " & Date.Now.ToShortDateString)

        tListResults.Add(Format(_pValue_UL, "UL:(0.0%)"))
        tListResults.Add(Format(_pValue_UH, "UH:(0.0%)"))
        tListResults.Add(Format(_pValue_BVH, "BVH:(0.0%)"))
        tListResults.Add(Format(_pValue_BH, "BH:(0.0%)"))
        tListResults.Add(Format(_pValue_BM, "BM:(0.0%)"))
        tListResults.Add(Format(_pValue_BL, "BL:(0.0%)"))
        tListResults.Add(Format(_pValue_FL, "FL:(0.0%)"))
        tListResults.Add(Format(_pValue_FM, "FM:(0.0%)"))
        tListResults.Add(Format(_pValue_FH, "FH:(0.0%)"))
        tListResults.Add(Format(_pValue_FVH, "FVH:(0.0%)"))

        Return tListResults


    End Function
    ''' <summary>
    ''' Redraws the chart bitmap and then the text output; any exception during either replaces the
    ''' chart with the error message.
    ''' </summary>
    Protected Overrides Sub DisplayRefresh_Run()

        Try
            DrawLCSBmp(vBitmap2Show)
            PrintText(vText2Show)

        Catch ex As Exception
            ' A chart that can't be drawn, such as one with no light in any zone, is not shown,
            ' and the text tells why.
            vBitmap2Show = Nothing
            vText2Show.Text = ex.Message
        End Try
    End Sub


#End Region
End Class
