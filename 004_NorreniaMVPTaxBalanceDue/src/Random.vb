''' <summary>
''' Produces pseudo-random numbers from a 17-slot ring of fractions that is mixed with the VB
''' runtime generator. The constructor sets the default bounds, seeds Rnd from the clock, and then
''' calls shuffle. shuffle resets the ring with zap and stirs in the text of Timer. After that, each
''' randomInt or randomSmallInt call advances the ring once through generateRandom.
''' </summary>
Public Class random

    'Class Properties
    Private Const miSIZE As Int16 = 17
    Private mlMinInt As Integer
    Private mlMaxInt As Integer
    Private miMaxSmallInt As Short
    ''' <summary>
    ''' Ring of fractions in [0,1). iP1 and iP2 walk it together modulo 17 and stay three slots
    ''' apart after zap.
    ''' </summary>
    Private dSeed(miSIZE - 1) As Double
    Private iP1 As Int16
    Private iP2 As Int16

    WriteOnly Property MinInt() As Integer
        Set(ByVal Value As Integer)
            mlMinInt = Value
        End Set
    End Property
    WriteOnly Property MaxInt() As Integer
        Set(ByVal Value As Integer)
            mlMaxInt = Value
        End Set
    End Property
    WriteOnly Property MaxSmallInt() As Short
        Set(ByVal Value As Short)
            miMaxSmallInt = Value
        End Set
    End Property

    Private Sub shuffle(ByRef dX As Double)
        'to be used in constructor
        zap()
        Dim sX As String = Str(dX), i As Int16
        For i = 1 To Len(sX)
            ' Each character of the number's text adds 1 over its character code, so different
            ' seeds leave the ring in different states.
            stir(1 / Asc(Mid(sX, i, 1)))
        Next
        Randomize(Rnd(dSeed(iP1) * Math.Sign(dX)))
        For i = 1 To 46
            stir(Rnd)
        Next
    End Sub

    'Class Methods
    Private Function generateRandom() As Double
        iP1 = (iP1 + 1) Mod 17
        iP2 = (iP2 + 1) Mod 17
        dSeed(iP1) = dSeed(iP1) + dSeed(iP2) + Rnd
        ' Keeping only the fractional part holds every slot in [0,1), so the draw scales cleanly
        ' to a range.
        dSeed(iP1) = dSeed(iP1) - Int(dSeed(iP1))
        generateRandom = dSeed(iP1)
    End Function
    Function randomInt() As Integer
        ' Scales the draw to the inclusive range. For example, min 1, max 6 and a draw of 0.5 give
        ' Int(3) + 1 = 4.
        randomInt = Int(generateRandom * (mlMaxInt - mlMinInt + 1)) + mlMinInt
    End Function
    Function randomSmallInt() As Short
        ' The lower bound here is MinInt, the same bound randomInt uses.
        randomSmallInt = Int(generateRandom * (miMaxSmallInt - mlMinInt + 1)) + mlMinInt
    End Function
    Private Sub zap()
        For i As Int16 = 1 To 16
            dSeed(i) = 1 / i
        Next
        iP1 = 8
        iP2 = 5
        If iP1 = iP2 Then iP1 = iP1 + 1
    End Sub

    Private Sub stir(ByRef dX As Double)
        iP1 = (iP1 + 1) Mod 17
        iP2 = (iP2 + 1) Mod 17
        dSeed(iP1) = dSeed(iP1) + dSeed(iP2) + dX
        dSeed(iP1) = dSeed(iP1) - Int(dSeed(iP1))
    End Sub

    'Class Events
    Private Sub Class_Initialize_Renamed()
        miMaxSmallInt = System.Int16.MaxValue
        mlMaxInt = System.Int32.MaxValue - 1
        mlMinInt = 1
    End Sub
    Public Sub New()
        'the constructor

        MyBase.New()
        Class_Initialize_Renamed()
        Randomize()
        shuffle(Timer)
    End Sub

End Class
