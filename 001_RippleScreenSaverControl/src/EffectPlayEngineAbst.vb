' Base animation engine for up to three ripple shader effects. A 20 ms dispatcher timer, started
' only by Start, calls NextTime. NextTime adds each acceleration to its velocity and each velocity
' to its value, pushes the results to the effects through Apply, and then raises Tick so a
' subclass can adjust its state for the next frame. Subclasses create eff1 to eff3, and Apply
' skips any that are left as Nothing.
Imports System.Windows.Threading

Public MustInherit Class EffectPlayEngineAbst
    ''' <summary>
    ''' Stays disabled until Start is called; each tick then runs NextTime on the dispatcher thread
    ''' that owns the timer.
    ''' </summary>
    Private WithEvents timer As New DispatcherTimer With {.Interval = TimeSpan.FromMilliseconds(20), .IsEnabled = False}
    Public Event Tick()
    Protected eff1 As Eff
    Protected eff2 As Eff
    Protected eff3 As Eff
    ''' <summary>
    ''' These three getters hand eff1, eff2 and eff3 to the host; a getter returns Nothing when the
    ''' subclass never created that effect.
    ''' </summary>
    Public ReadOnly Property EffectObj As Eff
        Get
            Return eff1
        End Get
    End Property
    Public ReadOnly Property EffectObjEx1 As Eff
        Get
            Return eff2
        End Get
    End Property
    Public ReadOnly Property EffectObjEx2 As Eff
        Get
            Return eff3
        End Get
    End Property

    Public Property SmallPreviewMode As Boolean = False

    ''' <summary>
    ''' These are the fractions of the square effect area that the picture covers; for example, a
    ''' 1920x1080 picture on a 1920 square gives 1 and 0.5625.
    ''' </summary>
    Private effMaxX, effMaxY As Single
    Protected cTime As Single
    ''' <summary>
    ''' Converts the normalized centre, which runs from 0 to 1 across the picture, into effect
    ''' coordinates; for example, cXValue 0.5 with effMaxX 0.75 gives 0.375.
    ''' </summary>
    Protected Property cX As Single
        Get
            Return cXValue * effMaxX
        End Get
        Set(value As Single)
            cXValue = value / effMaxX
        End Set
    End Property
    Protected cXValue As Single
    Protected Property cY As Single
        Get
            Return cYValue * effMaxY
        End Get
        Set(value As Single)
            cYValue = value / effMaxY
        End Set
    End Property
    Protected cYValue As Single
    Protected cIntensity As Single
    Protected cSpeed As Single
    Protected cLighting As Single
    Protected c2Time As Single
    Protected Property c2X As Single
        Get
            Return c2XValue * effMaxX
        End Get
        Set(value As Single)
            c2XValue = value / effMaxX
        End Set
    End Property
    Protected c2XValue As Single
    Protected Property c2Y As Single
        Get
            Return c2YValue * effMaxY
        End Get
        Set(value As Single)
            c2YValue = value / effMaxY
        End Set
    End Property
    Protected c2YValue As Single
    Protected c2Intensity As Single
    Protected c2Speed As Single
    Protected c2Lighting As Single

    Protected c3Time As Single
    Protected Property c3X As Single
        Get
            Return c3XValue * effMaxX
        End Get
        Set(value As Single)
            c3XValue = value / effMaxX
        End Set
    End Property
    Protected c3XValue As Single
    Protected Property c3Y As Single
        Get
            Return c3YValue * effMaxY
        End Get
        Set(value As Single)
            c3YValue = value / effMaxY
        End Set
    End Property
    Protected c3YValue As Single
    Protected c3Intensity As Single
    Protected c3Speed As Single
    Protected c3Lighting As Single

    ''' <summary>
    ''' NextTime adds these per-tick rates to the matching c-fields each tick; any rate a subclass
    ''' never sets stays 0, so that parameter holds still.
    ''' </summary>
    Protected vTime As Single
    Protected vX As Single
    Protected vY As Single
    Protected vIntensity As Single
    Protected vSpeed As Single
    Protected vLighting As Single
    Protected v2Time As Single
    Protected v2X As Single
    Protected v2Y As Single
    Protected v2Intensity As Single
    Protected v2Speed As Single
    Protected v2Lighting As Single

    Protected v3Time As Single
    Protected v3X As Single
    Protected v3Y As Single
    Protected v3Intensity As Single
    Protected v3Speed As Single
    Protected v3Lighting As Single

    ''' <summary>
    ''' Per-tick accelerations, added to the matching centre velocities.
    ''' </summary>
    Protected aX As Single
    Protected aY As Single
    Protected a2X As Single
    Protected a2Y As Single
    Protected a3X As Single
    Protected a3Y As Single


    Protected Sub New(maxX As Single, maxY As Single)
        effMaxX = maxX
        effMaxY = maxY
    End Sub

    Public Sub Start()
        timer.Start()
    End Sub

    ''' <summary>
    ''' Order matters here: velocities change before positions, and Tick fires after Apply, so any
    ''' change a handler makes reaches the shader only on the next tick.
    ''' </summary>
    Protected Sub NextTime()
        vX += aX
        vY += aY
        v2X += a2X
        v2Y += a2Y
        v3X += a3X
        v3Y += a3Y
        cTime += vTime
        cXValue += vX
        cYValue += vY
        cIntensity += vIntensity
        cSpeed += vSpeed
        cLighting += vLighting
        c2Time += v2Time
        c2XValue += v2X
        c2YValue += v2Y
        c2Intensity += v2Intensity
        c2Speed += v2Speed
        c2Lighting += v2Lighting
        c3Time += v3Time
        c3XValue += v3X
        c3YValue += v3Y
        c3Intensity += v3Intensity
        c3Speed += v3Speed
        c3Lighting += v3Lighting

        Apply()

        RaiseEvent Tick()
    End Sub

    ''' <summary>
    ''' Subclass constructors call this so the effects hold their starting values before the timer
    ''' runs; centres pass through cX and its siblings, so the shader receives scaled coordinates.
    ''' </summary>
    Protected Sub Apply()
        If eff1 IsNot Nothing Then
            With eff1
                .Time = cTime
                .CenterX = cX
                .CenterY = cY
                .Intensity = cIntensity
                .Speed = cSpeed
                .Lighting = cLighting
            End With
        End If

        If eff2 IsNot Nothing Then
            With eff2
                .Time = c2Time
                .CenterX = c2X
                .CenterY = c2Y
                .Intensity = c2Intensity
                .Speed = c2Speed
                .Lighting = c2Lighting
            End With
        End If

        If eff3 IsNot Nothing Then
            With eff3
                .Time = c3Time
                .CenterX = c3X
                .CenterY = c3Y
                .Intensity = c3Intensity
                .Speed = c3Speed
                .Lighting = c3Lighting
            End With
        End If


    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick

        NextTime()

    End Sub
End Class
