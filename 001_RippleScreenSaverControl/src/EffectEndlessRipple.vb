' Animates one ripple whose centre drifts in a damped random walk over the picture and bounces off
' its edges, with the wave speed and strength tied to how fast the centre moves.
Public Class EffectEndlessRipple
    Inherits EffectPlayEngineAbst

    Dim rnd As New Random

    Public Sub New(maxX As Single, maxY As Single)
        MyBase.New(maxX, maxY)
        cXValue = 0.5
        cYValue = 0.5
        cIntensity = 0.1
        cSpeed = 42
        cLighting = 8.5
        vTime = 0.003

        eff1 = New Eff(New Uri("pack://application:,,,/RippleScreenSaverControl;component/HlslSupport/Eff1.ps"))
        Apply()
    End Sub

    Private Sub EffectEndlessRipple_Tick() Handles Me.Tick
        ' Each tick adds a random kick in [-0.001, 0.001) to the velocity, and the next NextTime
        ' adds that velocity to the centre.
        vX += (rnd.NextDouble - 0.5) * 0.002
        vY += (rnd.NextDouble - 0.5) * 0.002
        If cXValue <= 0 Then
            cXValue = 0
            vX *= -1
        ElseIf cXValue >= 1 Then
            cXValue = 1
            vX *= -1
        End If

        If cYValue <= 0 Then
            cYValue = 0
            vY *= -1
        ElseIf cYValue >= 1 Then
            cYValue = 1
            vY *= -1
        End If

        vX *= 0.99
        vY *= 0.99

        vTime = 0.002 + Math.Abs(vX) + Math.Abs(vY)

        ' Faster drift weakens the swell: a combined speed of 0.003 gives 0.04, while 0.006 or
        ' more reaches the 0.01 floor.
        cIntensity = 0.07 - (Math.Abs(vX) + Math.Abs(vY)) * 10

        If cIntensity < 0.01 Then
            cIntensity = 0.01
        End If
    End Sub


End Class
