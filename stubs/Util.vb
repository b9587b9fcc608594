' Stand-in for the maker's Util library, which can't be had: the conversions between numbers
' and the text of a TextBox, and the degree-to-radian factor, that the plug-in calls.
Namespace Util

    Public Module fConvert
        Public Function _CStr(ByVal tValue As Object) As String
            Return CStr(tValue)
        End Function

        ''' <summary>
        ''' Text that is empty or not a number gives 0.
        ''' </summary>
        Public Function _CDbl(ByVal tText As String) As Double
            Dim tValue As Double = 0
            Double.TryParse(tText, tValue)
            Return tValue
        End Function

        Public Function _CSng(ByVal tText As String) As Single
            Return CSng(_CDbl(tText))
        End Function
    End Module

    Public Module fMath
        Public Const D2R As Double = Math.PI / 180
    End Module

End Namespace
