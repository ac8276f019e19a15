''' <summary>
''' Computes hydrant flow from the stored diameter and coefficient, and projects a measured flow to
''' a 20 psi residual. Results are rounded to one decimal with midpoints away from zero. A runtime
''' error in either function jumps to L0, where the function ends and returns 0.
''' </summary>
Friend Class clsHydrantCalc
    Private mvarHydrant_Diameter As Double
    Private mvarHydrant_Coef As Double
    Private Const MODULE_NAME As String = ".clsGoHydrantCalc"

    Friend Property Hydrant_Diameter() As Double
        Get
            Hydrant_Diameter = mvarHydrant_Diameter
        End Get
        Set(ByVal Value As Double)
            mvarHydrant_Diameter = Value
        End Set
    End Property

    Friend Property Hydrant_Coef() As Double
        Get
            Hydrant_Coef = mvarHydrant_Coef
        End Get
        Set(ByVal Value As Double)
            mvarHydrant_Coef = Value
        End Set
    End Property


    Friend Function CalculateHydrantFlow_GPM(argFlowPressure As Double) As Double

        On Error GoTo L0
        ' Q = 29.83 × d² × c × √p; for d = 2, c = 1 and p = 25 this is 29.83 × 4 × 1 × 5 = 596.6.
        Dim T As Double = 29.83 * mvarHydrant_Diameter ^ 2 * mvarHydrant_Coef * argFlowPressure ^ 0.5
        Return Math.Round(T, 1, MidpointRounding.AwayFromZero)

L0:
    End Function

    Friend Function CalculateHydrantFlow_20PSI(argStaticPressure As Double, argResidualPressure As Double, argFlowGPM As Double) As Double


        On Error GoTo L0
        ' Needs static above residual, otherwise returns -1. For static 80, residual 60 and 1000
        ' gpm: 1000 × 60^0.54 / 20^0.54 = 1000 × 3^0.54, about 1810.
        If argStaticPressure > argResidualPressure Then
            Dim T As Double = argFlowGPM * (argStaticPressure - 20) ^ 0.54 / (argStaticPressure - argResidualPressure) ^ 0.54
            Return Math.Round(T, 1, MidpointRounding.AwayFromZero)
        End If
        Return -1

L0:
    End Function

End Class
