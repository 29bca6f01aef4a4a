' Simulates rain with three independent drops, one per effect. Each drop runs its time from 0 to
' past 1. When it passes 1, the Tick handler moves the drop to a random spot, picks a new time
' rate and strength, and restarts it. Between restarts, the strength fades by 3% per tick.
Public Class EffectRainRipple
    Inherits EffectPlayEngineAbst

    Dim rnd As New Random
    Const aniInf As Single = 1

    Public Sub New(maxX As Single, maxY As Single)
        MyBase.New(maxX, maxY)
        ' Each time starts at the limit with a rate of 0.001, so the first tick pushes it past 1
        ' and all three drops get random values at once.
        cTime = aniInf
        cXValue = 0.5
        cYValue = 0.5
        cIntensity = 0.003
        cSpeed = 1
        cLighting = 2.5

        c2Time = aniInf
        c2XValue = 0.5
        c2YValue = 0.5
        c2Intensity = 0.003
        c2Speed = 1
        c2Lighting = 2.5

        c3Time = aniInf
        c3XValue = 0.5
        c3YValue = 0.5
        c3Intensity = 0.003
        c3Speed = 1
        c3Lighting = 2.5

        vTime = 0.001
        v2Time = 0.001
        v3Time = 0.001

        eff1 = New Eff(New Uri("pack://application:,,,/RippleScreenSaverControl;component/HlslSupport/Eff2.ps"))
        eff2 = New Eff(New Uri("pack://application:,,,/RippleScreenSaverControl;component/HlslSupport/Eff2.ps"))
        eff3 = New Eff(New Uri("pack://application:,,,/RippleScreenSaverControl;component/HlslSupport/Eff2.ps"))
        Apply()
    End Sub

    Private Sub EffectRainRipple_Tick() Handles Me.Tick
        ' In small preview the random part of the strength is multiplied by 20, so the strength
        ' can reach 0.405 instead of 0.025.
        Dim c As Single = If(SmallPreviewMode, 20, 1)

        If cTime > aniInf Then
            cXValue = rnd.NextDouble
            cYValue = rnd.NextDouble
            ' A rate of 0.004 to 0.017 per 20 ms tick gives a drop a life of about 59 to 250
            ' ticks.
            vTime = 0.004 + rnd.NextDouble * 0.013
            cIntensity = 0.005 + rnd.NextDouble * 0.02 * c
            cTime = 0
        End If
        cIntensity *= 0.97

        If c2Time > aniInf Then
            c2XValue = rnd.NextDouble
            c2YValue = rnd.NextDouble
            v2Time = 0.004 + rnd.NextDouble * 0.013
            c2Intensity = 0.005 + rnd.NextDouble * 0.02 * c
            c2Time = 0
        End If
        c2Intensity *= 0.97

        If c3Time > aniInf Then
            c3XValue = rnd.NextDouble
            c3YValue = rnd.NextDouble
            v3Time = 0.004 + rnd.NextDouble * 0.013
            c3Intensity = 0.005 + rnd.NextDouble * 0.02 * c
            c3Time = 0
        End If
        c3Intensity *= 0.97
    End Sub


End Class
