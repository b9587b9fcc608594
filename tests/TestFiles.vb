Imports TP_IN_OUT_Lib

''' <summary>
''' Made luminaire files, and a view that the host has handed one of them.
''' </summary>
Public Module TestFiles
    Public ReadOnly Thetas() As Integer = Enumerable.Range(0, 19).Select(Function(i) i * 10).ToArray()

    ''' <summary>
    ''' An .ies file of 2 lamps: each row of tPlanes gives the candela of one angle of tPhis at the
    ''' vertical angles tThetas.
    ''' </summary>
    Public Function MakeIES(ByVal tRatedLumens As Integer, ByVal tThetas() As Integer, ByVal tPhis() As Integer, ByVal ParamArray tPlanes()() As Integer) As String
        Dim tLines As New List(Of String) From {"IESNA:LM-63-2002", "TILT=NONE", $"2 {tRatedLumens} 1 {tThetas.Length} {tPhis.Length} 1 2 0 0 0", "1 1 100", String.Join(" ", tThetas), String.Join(" ", tPhis)}
        tLines.AddRange(tPlanes.Select(Function(p) String.Join(" ", p)))
        Return WriteFile(tLines, ".ies")
    End Function

    Public Function WriteFile(ByVal tLines As IEnumerable(Of String), ByVal tExtension As String) As String
        Dim tFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & tExtension)
        IO.File.WriteAllLines(tFile, tLines)
        Return tFile
    End Function

    ''' <summary>
    ''' 100 cd in every direction from 2 × 1000 lm: 4π·100 lm, so 0.372 of the lamp lumens is trapped.
    ''' </summary>
    Public Function Uniform(Optional ByVal tRatedLumens As Integer = 1000) As String
        Return MakeIES(tRatedLumens, Thetas, {0}, Enumerable.Repeat(100, 19).ToArray())
    End Function

    ''' <summary>
    ''' No light above 90°, more light at the back than the front. Its zone lumens: FVH 55, BVH 34,
    ''' FH 254, BH 608, FM 345, BM 719, FL 126, BL 81, UL and UH 0.
    ''' </summary>
    Public Function Street() As String
        Dim tFront() As Integer = {300, 300, 300, 300, 300, 300, 300, 300, 100, 100}
        Dim tBack() As Integer = {40, 40, 40, 200, 900, 1100, 1250, 1250, 50, 0}
        Return MakeIES(1000, Thetas.Take(10).ToArray(), {0, 90, 180}, tFront, tFront, tBack)
    End Function

    Public Function LoadView(ByVal tFile As String) As ctrlLCSAnalyzer
        Dim tView As New ctrlLCSAnalyzer
        tView.vTPOutput = cTPOutput.Load(tFile)
        Return tView
    End Function

    ''' <summary>
    ''' The ten zones' shares: the light that leaves the luminaire.
    ''' </summary>
    Public Function ShareSum(ByVal tView As ctrlLCSAnalyzer) As Single
        Return tView._pValue_UH + tView._pValue_UL + tView._pValue_FVH + tView._pValue_FH + tView._pValue_FM + tView._pValue_FL + tView._pValue_BL + tView._pValue_BM + tView._pValue_BH + tView._pValue_BVH
    End Function
End Module
