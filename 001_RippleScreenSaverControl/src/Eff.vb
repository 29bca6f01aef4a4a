' Wraps a compiled pixel shader as a WPF ShaderEffect whose ripple parameters are dependency
' properties tied to shader constant registers. The shader file comes from the constructor's URI.
' Init loads it and pushes every property's current value to the shader. After that, the callback
' copies each property change into its register.
Imports System.Windows
Imports System.Windows.Media.Effects

Public Class Eff
    Inherits ShaderEffect

    ''' <summary>
    ''' Binds the Input brush to sampler register 0.
    ''' </summary>
    Public Shared ReadOnly InputProperty As DependencyProperty = ShaderEffect.RegisterPixelShaderSamplerProperty("Input", GetType(Eff), 0)

    ' This dependency property stores a value in the shader effect class,
    ' and sets the corresponding shader constant by using the delegate
    ' function ShaderEffect.PixelShaderConstantCallback on the
    ' PropertyChangeCallback.
    Public Shared ReadOnly CenterXProperty As DependencyProperty = _
        DependencyProperty.Register("CenterX", GetType(Double), GetType(Eff), New PropertyMetadata(0.5, PixelShaderConstantCallback(0)))

    ''' <summary>
    ''' The registers run CenterX 0, CenterY 1, Time 2, Speed 3, Intensity 4 and Lighting 5; the
    ''' shader reads its constants by these indices, so renumbering any of them breaks the mapping.
    ''' </summary>
    Public Shared ReadOnly CenterYProperty As DependencyProperty = _
        DependencyProperty.Register("CenterY", GetType(Double), GetType(Eff), New PropertyMetadata(0.5, PixelShaderConstantCallback(1)))

    Public Shared ReadOnly TimeProperty As DependencyProperty = _
     DependencyProperty.Register("Time", GetType(Double), GetType(Eff), New PropertyMetadata(0.0, PixelShaderConstantCallback(2)))

    ''' <summary>
    ''' These defaults apply until the engine first writes a value: Speed 15, Intensity 0.07,
    ''' Lighting 2, and a centre of 0.5, 0.5.
    ''' </summary>
    Public Shared ReadOnly SpeedProperty As DependencyProperty = _
        DependencyProperty.Register("Speed", GetType(Double), GetType(Eff), New PropertyMetadata(15.0, PixelShaderConstantCallback(3)))

    Public Shared ReadOnly IntensityProperty As DependencyProperty = _
        DependencyProperty.Register("Intensity", GetType(Double), GetType(Eff), New PropertyMetadata(0.07, PixelShaderConstantCallback(4)))

    Public Shared ReadOnly LightingProperty As DependencyProperty = _
        DependencyProperty.Register("Lighting", GetType(Double), GetType(Eff), New PropertyMetadata(2.0, PixelShaderConstantCallback(5)))


    ' Standard boilerplate constructor.
    Public Sub New(effFileUri As Uri)
        ' Each instance loads its own PixelShader from the URI, so several effects can share one
        ' shader file and still keep separate parameters.
        Init(effFileUri)
    End Sub

    Private Sub Init(uriSource As Uri)

        ' The shader must be set before the updates below, because they write into its registers.
        Me.PixelShader = New PixelShader() With {.UriSource = uriSource}
        ' Update each DependencyProperty that's registered with a shader register.  This
        ' is necessary to ensure the PixelShader object is initialized with
        ' the same values as the corresponding DependencyProperty values.
        UpdateShaderValue(InputProperty)
        UpdateShaderValue(CenterXProperty)
        UpdateShaderValue(CenterYProperty)
        UpdateShaderValue(TimeProperty)
        UpdateShaderValue(SpeedProperty)
        UpdateShaderValue(IntensityProperty)
        UpdateShaderValue(LightingProperty)
    End Sub

    ' Brush value which will be passed to shader register named "Input".
    Public Property Input() As System.Windows.Media.Brush
        Get
            Return MyBase.GetValue(InputProperty)
        End Get
        Set(value As System.Windows.Media.Brush)
            MyBase.SetValue(InputProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' The engine assigns Single values, which are widened to Double here; the getter passes the
    ''' stored value through CSng, so a read carries only Single precision.
    ''' </summary>
    Public Property CenterX As Double
        Get
            Return CSng(MyBase.GetValue(CenterXProperty))
        End Get
        Set(value As Double)
            ' SetValue fires the registered callback, which copies the value into constant
            ' register 0 for the next render.
            MyBase.SetValue(CenterXProperty, value)
        End Set
    End Property

    Public Property CenterY As Double
        Get
            Return CSng(MyBase.GetValue(CenterYProperty))
        End Get
        Set(value As Double)
            MyBase.SetValue(CenterYProperty, value)
        End Set
    End Property

    Public Property Time As Double
        Get
            Return CSng(MyBase.GetValue(TimeProperty))
        End Get
        Set(value As Double)
            MyBase.SetValue(TimeProperty, value)
        End Set
    End Property

    Public Property Speed As Double
        Get
            Return CSng(MyBase.GetValue(SpeedProperty))
        End Get
        Set(value As Double)
            MyBase.SetValue(SpeedProperty, value)
        End Set
    End Property

    Public Property Intensity As Double
        Get
            Return CSng(MyBase.GetValue(IntensityProperty))
        End Get
        Set(value As Double)
            MyBase.SetValue(IntensityProperty, value)
        End Set
    End Property

    Public Property Lighting As Double
        Get
            Return CSng(MyBase.GetValue(LightingProperty))
        End Get
        Set(value As Double)
            MyBase.SetValue(LightingProperty, value)
        End Set
    End Property

End Class
