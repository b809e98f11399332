''' <summary>
''' Named numeric constants for use anywhere in the project without qualification: Doubles for 1
''' through 11 and for 800, 801, 900, 950, 951 and 1000, one Integer of 28, and Bytes 0 through 5.
''' Because they are Const, each use compiles to the literal value.
''' </summary>
Module AppConstants
    Public Const DoubleOne As Double = 1
    Public Const DoubleTwo As Double = 2
    Public Const DoubleThree As Double = 3
    Public Const DoubleFour As Double = 4
    Public Const DoubleFive As Double = 5
    Public Const DoubleSix As Double = 6
    Public Const DoubleSeven As Double = 7
    Public Const DoubleEight As Double = 8
    Public Const DoubleNine As Double = 9
    Public Const DoubleTen As Double = 10
    Public Const DoubleEleven As Double = 11
    Public Const DoubleEightHundred As Double = 800
    Public Const DoubleEightHundredOne As Double = 801
    Public Const DoubleNineHundred As Double = 900
    Public Const DoubleNineFifty As Double = 950
    Public Const DoubleNineFiftyOne As Double = 951
    Public Const DoubleThousand As Double = 1000
    Public Const ConstantTwentyEight As Integer = 28
    Public Const ByteZero As Byte = 0
    Public Const ByteOne As Byte = 1
    Public Const ByteTwo As Byte = 2
    Public Const ByteThree As Byte = 3
    Public Const ByteFour As Byte = 4
    Public Const ByteFive As Byte = 5
End Module
