' Converts the BUG-rating document enum and the glare-rating enum to display strings and back,
' using shared string arrays indexed by each enum's integer value. GetName_String indexes an
' array, the GetNames functions return the array for pick lists, and the lookup functions search
' it to recover the enum.
Option Strict On
Option Explicit On 

Public Class enumLCS

    Public Enum RatingType
        Backlight
        Uplight
        Glare
    End Enum

    Public Enum BUGRatingDocType
        TM_15_07
        TM_15_11
    End Enum
    Private Const ID_BUGRating_TM_15_07 As Integer = 0
    Private Const ID_BUGRating_TM_15_11 As Integer = 1
    ''' <summary>
    ''' Array order must match the enum values: position 0 is TM_15_07 and position 1 is TM_15_11.
    ''' </summary>
    Private Shared BUGRating_String() As String = {"TM-15-07", "TM-15-11"}

    Public Shared Function GetName_String(ByVal tType As BUGRatingDocType) As String
        If tType < 0 Then Return ""
        Return BUGRating_String(CInt(tType))
    End Function

    Public Shared Function GetNames_BUGRating() As String()
        ' Returns the shared array itself, so changing an element also changes later name and
        ' lookup results.
        Return BUGRating_String
    End Function

    Public Shared Function GetBUGRating(ByVal tNameString As String) As BUGRatingDocType
        ' With no match the loop ends without Return, so the default value 0, TM_15_07, comes
        ' back.
        For jj As Integer = 0 To UBound(BUGRating_String)
            If BUGRating_String(jj) = tNameString Then
                Return CType(jj, BUGRatingDocType)
            End If
        Next
    End Function

    Public Enum GlareRatingType
        None = -1
        Asymmetric_Type_I_II_III_IV = 0
        QSymmteric_Type_V_Vs = 1
    End Enum
    Private Const ID_GlareRatingType_None As Integer = -1
    Private Const ID_GlareRatingType_Asymmetric As Integer = 0
    Private Const ID_GlareRatingType_QSymmteric As Integer = 1
    Private Shared GlareRatingType_String() As String = {"Asymmetrical Types", "Quadrilateral Symmetrical"}
    Public Shared Function GetName_String(ByVal tType As GlareRatingType) As String
        ' None is -1, so it yields an empty string instead of being used as an index.
        If tType < 0 Then Return ""
        Return GlareRatingType_String(CInt(tType))
    End Function
    Public Shared Function GetNames_GlareRating() As String()
        Return GlareRatingType_String
    End Function

    Public Shared Function GetGlareRating(ByVal tNameString As String) As GlareRatingType
        ' An unmatched name returns 0, Asymmetric_Type_I_II_III_IV, not None.
        For jj As Integer = 0 To UBound(GlareRatingType_String)
            If GlareRatingType_String(jj) = tNameString Then
                Return CType(jj, GlareRatingType)
            End If
        Next
    End Function

End Class
