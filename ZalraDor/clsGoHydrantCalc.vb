'ErrNo 0: Value can not be calculated.

Public Class clsGoHydrantCalc
    Private mvarHydrant_Diameter As Double
    Private mvarHydrant_Coef As Double

    Private Const MODULE_NAME As String = ".clsGoHydrantCalc"

    Friend Property Hydrant_Diameter As Double
        Get
            Return mvarHydrant_Diameter
        End Get
        Set(value As Double)
            mvarHydrant_Diameter = value
        End Set
    End Property
    Friend Property Hydrant_Coef As Double
        Get
            Return mvarHydrant_Coef
        End Get
        Set(value As Double)
            mvarHydrant_Coef = value
        End Set
    End Property

    ''' <summary>
    ''' Flow in gallons per minute from 29.83·D²·C·√P, rounded to one decimal with halves away from
    ''' zero. For D = 2.5, C = 0.9 and P = 25: 29.83 × 6.25 × 0.9 × 5 = 838.96875, returned as
    ''' 839.0. Any runtime error jumps to L0 and returns 0.
    ''' </summary>
    Friend Function CalculateHydrantFlow_GPM(ByVal argFlowPressure As Double) As Double
        On Error GoTo L0
        '   GPM = 29.83 * D ^ 2 * C * [P1] ^ 0.5
        Dim _Result As Double
        _Result = 29.83
        _Result = _Result * (mvarHydrant_Diameter ^ 2)
        _Result = _Result * mvarHydrant_Coef
        _Result = _Result * (argFlowPressure ^ 0.5)

        Return Math.Round(_Result, 1, MidpointRounding.AwayFromZero)
L0:
        Return 0

    End Function
    ''' <summary>
    ''' Scales a measured flow to a 20 psi residual by ((S − 20)/(S − R))^0.54; with S = 80, R = 60
    ''' and 1000 gpm, the factor is 3^0.54 ≈ 1.81, giving about 1809.9.
    ''' </summary>
    Friend Function CalculateHydrantFlow_20PSI(ByVal argStaticPressure As Double, ByVal argResidualPressure As Double, ByVal argFlowGPM As Double) As Double
        On Error GoTo L0
        'New Folw = (FirstFlow * (static pressure-20/static pressure$residual preasure)^.54
        Dim _Result As Double
        ' -1 signals a static pressure not above the residual, which would make the divisor zero
        ' or negative.
        If argStaticPressure <= argResidualPressure Then Return -1

        _Result = argFlowGPM
        _Result = _Result * ((argStaticPressure - 20) ^ 0.54) / ((argStaticPressure - argResidualPressure) ^ 0.54)

        Return Math.Round(_Result, 1, MidpointRounding.AwayFromZero)

L0:
        Return 0
    End Function
End Class
