' Stand-in for the host's file input library (TP_IN_OUT_Lib), which can't be had. It reads an
' IESNA LM-63 file (.ies) or an EULUMDAT file (.ldt) into a candela source, theta from straight
' down (0°) to straight up (180°) and phi the horizontal angle of the file, filled out to
' 0°-360° by the symmetry that the file states.
Imports System.Globalization
Imports System.IO

Namespace TP_IN_OUT_Lib

    Public Class enumInputFileType
        Public Enum Type
            vLuminaire_IES
            vLuminaire_LD2
            vLuminaire_LDT
            vTP_Photopia
            vTP_VirtualCandela
            vTP_Advanced_2008
            vTP_Advanced_2009
            vTP_Advanced_2010
            vTP_Standard_2008
            vTP_Standard_2009
            vTP_Standard_2010
            vTP_Word_2010
        End Enum
    End Class

    ''' <summary>
    ''' The lamp data of a luminaire file: the distribution's lumens times _pMultiplier against
    ''' _pRatedLumens per lamp times _pNumOfLamps.
    ''' </summary>
    Public Interface iIES
        ReadOnly Property _pMultiplier() As Double
        ReadOnly Property _pRatedLumens() As Double
        ReadOnly Property _pNumOfLamps() As Integer
    End Interface

    ''' <summary>
    ''' A file read by the host; it is its own candela source.
    ''' </summary>
    Public MustInherit Class cTPOutput
        Inherits ctrlVirtualCtrl_Candela.vVirtualCandelaSrc

        Public TPOutputType As enumInputFileType.Type

        Public Function GenCandelaSrc() As ctrlVirtualCtrl_Candela.vVirtualCandelaSrc
            Return Me
        End Function

        ''' <summary>
        ''' Reads a file by its extension, .ies or .ldt.
        ''' </summary>
        Public Shared Function Load(ByVal tFileName As String) As cTPOutput
            Select Case Path.GetExtension(tFileName).ToLowerInvariant()
                Case ".ies"
                    Return New clsIES(tFileName)
                Case ".ldt"
                    Return New clsLDT(tFileName)
            End Select
            Throw New NotSupportedException("Not an .ies or .ldt file: " & tFileName)
        End Function

        ''' <summary>
        ''' Takes tValues(plane, theta) at the file's angles in degrees and fills the planes out to
        ''' phi 0°-360°: one plane at 0° stands for all, 0°-90° for the four quadrants, 0°-180° is
        ''' mirrored about the 0°-180° plane and 90°-270° about the 90°-270° plane.
        ''' </summary>
        Protected Sub SetGrid(ByVal tThetaDeg() As Double, ByVal tPhiDeg() As Double, ByVal tValues(,) As Double)
            Dim tFirst As Double = tPhiDeg(0)
            Dim tLast As Double = tPhiDeg(tPhiDeg.Length - 1)
            ' The file's plane that gives the values at phi p.
            Dim tSource As Func(Of Double, Integer) = Function(p As Double)
                                                          If tLast = 0 Then
                                                              p = 0
                                                          ElseIf tLast = 90 Then
                                                              If p > 180 Then p = 360 - p
                                                              If p > 90 Then p = 180 - p
                                                          ElseIf tLast = 180 Then
                                                              If p > 180 Then p = 360 - p
                                                          ElseIf tFirst = 90 AndAlso tLast = 270 Then
                                                              If p < 90 Then p = 180 - p
                                                              If p > 270 Then p = 540 - p
                                                          ElseIf p > tLast Then
                                                              p -= 360
                                                          End If
                                                          Return Array.FindIndex(tPhiDeg, Function(a) Math.Abs(a - p) < 0.000001)
                                                      End Function
            Dim tPhi As New SortedSet(Of Double)
            For Each a As Double In tPhiDeg
                For Each p As Double In New Double() {a, 360 - a, 180 - a, 180 + a}
                    If p >= 0 AndAlso p <= 360 AndAlso tSource(p) >= 0 Then tPhi.Add(p)
                Next
            Next

            mThetaRad = tThetaDeg.Select(Function(t) t * Util.fMath.D2R).ToArray()
            mPhiRad = tPhi.Select(Function(p) p * Util.fMath.D2R).ToArray()
            ReDim mValues(tPhi.Count - 1, tThetaDeg.Length - 1)
            Dim j As Integer = 0
            For Each p As Double In tPhi
                Dim k As Integer = tSource(p)
                For i As Integer = 0 To tThetaDeg.Length - 1
                    mValues(j, i) = tValues(k, i)
                Next
                j += 1
            Next
        End Sub
    End Class

    ''' <summary>
    ''' An IESNA LM-63 file with TILT=NONE and type C angles.
    ''' </summary>
    Public Class clsIES
        Inherits cTPOutput
        Implements iIES

        Private mMultiplier As Double
        Private mRatedLumens As Double
        Private mNumOfLamps As Integer

        Public ReadOnly Property _pMultiplier() As Double Implements iIES._pMultiplier
            Get
                Return mMultiplier
            End Get
        End Property

        ''' <summary>
        ''' Lumens per lamp; -1 stands for absolute photometry.
        ''' </summary>
        Public ReadOnly Property _pRatedLumens() As Double Implements iIES._pRatedLumens
            Get
                Return mRatedLumens
            End Get
        End Property

        Public ReadOnly Property _pNumOfLamps() As Integer Implements iIES._pNumOfLamps
            Get
                Return mNumOfLamps
            End Get
        End Property

        Public Sub New(ByVal tFileName As String)
            TPOutputType = enumInputFileType.Type.vLuminaire_IES
            Dim tLines() As String = File.ReadAllLines(tFileName)
            Dim tTilt As Integer = Array.FindIndex(tLines, Function(l) l.Trim().ToUpperInvariant().StartsWith("TILT="))
            If tTilt < 0 OrElse tLines(tTilt).Trim().ToUpperInvariant() <> "TILT=NONE" Then Throw New InvalidDataException("No TILT=NONE line in " & tFileName)

            Dim tNumbers As New Queue(Of Double)
            For Each tLine As String In tLines.Skip(tTilt + 1)
                For Each tWord As String In tLine.Split(New Char() {" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                    tNumbers.Enqueue(Double.Parse(tWord, CultureInfo.InvariantCulture))
                Next
            Next
            mNumOfLamps = CInt(tNumbers.Dequeue())
            mRatedLumens = tNumbers.Dequeue()
            mMultiplier = tNumbers.Dequeue()
            Dim tThetaDeg(CInt(tNumbers.Dequeue()) - 1) As Double
            Dim tPhiDeg(CInt(tNumbers.Dequeue()) - 1) As Double
            ' Photometric type, units, width, length, height, ballast factor, future use, watts.
            For i As Integer = 1 To 8
                tNumbers.Dequeue()
            Next
            For i As Integer = 0 To tThetaDeg.Length - 1
                tThetaDeg(i) = tNumbers.Dequeue()
            Next
            For i As Integer = 0 To tPhiDeg.Length - 1
                tPhiDeg(i) = tNumbers.Dequeue()
            Next
            Dim tValues(tPhiDeg.Length - 1, tThetaDeg.Length - 1) As Double
            For j As Integer = 0 To tPhiDeg.Length - 1
                For i As Integer = 0 To tThetaDeg.Length - 1
                    tValues(j, i) = tNumbers.Dequeue()
                Next
            Next
            SetGrid(tThetaDeg, tPhiDeg, tValues)
        End Sub
    End Class

    ''' <summary>
    ''' An EULUMDAT file. Its intensities, in cd per 1000 lamp lumens, are turned into candela by
    ''' the lumens of the first lamp set.
    ''' </summary>
    Public Class clsLDT
        Inherits cTPOutput
        Implements iIES

        Private mMultiplier As Double
        Private mRatedLumens() As Double
        Private mNumOfLamps As Integer

        ''' <summary>
        ''' The file's conversion factor for luminous intensities.
        ''' </summary>
        Public ReadOnly Property _pMultiplier() As Double Implements iIES._pMultiplier
            Get
                Return mMultiplier
            End Get
        End Property

        ''' <summary>
        ''' Lumens per lamp of each lamp set.
        ''' </summary>
        Public ReadOnly Property _pRatedLumens() As Double()
            Get
                Return mRatedLumens
            End Get
        End Property

        Private ReadOnly Property RatedLumens() As Double Implements iIES._pRatedLumens
            Get
                Return mRatedLumens(0)
            End Get
        End Property

        ''' <summary>
        ''' The lamps of the first lamp set.
        ''' </summary>
        Public ReadOnly Property _pNumOfLamps() As Integer Implements iIES._pNumOfLamps
            Get
                Return mNumOfLamps
            End Get
        End Property

        Public Sub New(ByVal tFileName As String)
            TPOutputType = enumInputFileType.Type.vLuminaire_LDT
            Dim tLines() As String = File.ReadAllLines(tFileName)
            ' Line n of the format is tLines(n - 1); some files write a decimal comma.
            Dim tNumber As Func(Of Integer, Double) = Function(n) Double.Parse(tLines(n - 1).Trim().Replace(","c, "."c), CultureInfo.InvariantCulture)
            Dim tSymmetry As Integer = CInt(tNumber(3))
            Dim tPlanes As Integer = CInt(tNumber(4))
            Dim tNg As Integer = CInt(tNumber(6))
            mMultiplier = tNumber(24)
            Dim tSets As Integer = CInt(tNumber(26))
            ' Each lamp set takes six lines: lamps, type, lumens, colour, rendering, watts.
            ReDim mRatedLumens(tSets - 1)
            For s As Integer = 0 To tSets - 1
                mRatedLumens(s) = tNumber(29 + 6 * s) / tNumber(27 + 6 * s)
            Next
            mNumOfLamps = CInt(tNumber(27))
            Dim tLine As Integer = 27 + 6 * tSets + 10
            ' The planes that the file holds for its symmetry, and the first of them.
            Dim tCount() As Integer = {tPlanes, 1, tPlanes \ 2 + 1, tPlanes \ 2 + 1, tPlanes \ 4 + 1}
            Dim tStart() As Integer = {0, 0, 0, tPlanes \ 4, 0}
            Dim tPhiDeg(tCount(tSymmetry) - 1) As Double
            For j As Integer = 0 To tPhiDeg.Length - 1
                tPhiDeg(j) = tNumber(tLine + tStart(tSymmetry) + j)
            Next
            tLine += tPlanes
            Dim tThetaDeg(tNg - 1) As Double
            For i As Integer = 0 To tNg - 1
                tThetaDeg(i) = tNumber(tLine + i)
            Next
            tLine += tNg
            Dim tValues(tPhiDeg.Length - 1, tNg - 1) As Double
            For j As Integer = 0 To tPhiDeg.Length - 1
                For i As Integer = 0 To tNg - 1
                    tValues(j, i) = tNumber(tLine + j * tNg + i) * tNumber(29) / 1000
                Next
            Next
            SetGrid(tThetaDeg, tPhiDeg, tValues)
        End Sub
    End Class

End Namespace
