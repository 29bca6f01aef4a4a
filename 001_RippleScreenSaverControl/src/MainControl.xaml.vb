' Hosts the picture and its ripple animation. The host calls SetImage, and optionally SetSize and
' SetDarkness, before Start. LoadImageAndEffect prepares the picture, makes the layout square, and
' builds an engine chosen by Mode. Start attaches that engine's effects to the nested Grid and
' Borders, so each border's ripple distorts what the element inside it has already rendered.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Effects
Imports System.Windows.Threading

Public Class MainControl
    Dim backgroundImage As ImageSource
    Dim effectEngine As EffectPlayEngineAbst
    Dim resizeWidth As Integer = 0
    Dim resizeHeight As Integer = 0
    Public Property Mode As Integer = 0

    Public Property SmallPreviewMode As Boolean = False

    ''' <summary>
    ''' Loading also runs LoadImageAndEffect, so a picture set before the control loads shows at
    ''' once; Start then builds the image and the engine again.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)

        LoadImageAndEffect()

    End Sub

    Private Sub LoadImageAndEffect()
        If backgroundImage Is Nothing Then
            Return
        End If

        ' Scales width and height separately to exactly resizeWidth by resizeHeight; for example,
        ' 1920x1080 to 800x600 uses 0.4167 and 0.5556. The drawn size then equals the target up to
        ' rounding, so the centring offset comes out near zero.
        If resizeWidth > 0 Then
            'Resize image source to aspect fill view
            Dim _drawingVisual As New DrawingVisual
            Dim _drawingContext As DrawingContext = _drawingVisual.RenderOpen
            _drawingContext.DrawImage(backgroundImage, New Rect(New Size(backgroundImage.Width, backgroundImage.Height)))
            _drawingContext.Close()

            Dim _scale_x As Single = resizeWidth / backgroundImage.Width
            Dim _scale_y As Single = resizeHeight / backgroundImage.Height


            _drawingVisual.Transform = New ScaleTransform(_scale_x, _scale_y)

            Dim img_display_width As Integer = backgroundImage.Width * _scale_x
            Dim img_display_height As Integer = backgroundImage.Height * _scale_y

            _drawingVisual.Offset = New Vector((resizeWidth - img_display_width) / 2, (resizeHeight - img_display_height) / 2)

            Dim effImageSource As New RenderTargetBitmap(resizeWidth, resizeHeight, 96, 96, PixelFormats.Pbgra32)
            effImageSource.Render(_drawingVisual)

            Image1.Source = effImageSource
        Else
            Image1.Source = backgroundImage
        End If

        ' The larger side sets a square area; for example, 800x600 gives 800, so the engine gets 1
        ' and 0.75 as its centre scales.
        Dim gridSize As Integer = If(Image1.Source.Width > Image1.Source.Height, Image1.Source.Width, Image1.Source.Height)
        Grid1.Width = gridSize
        Grid1.Height = gridSize
        Border1.Width = gridSize
        Border1.Height = gridSize
        Border2.Width = gridSize
        Border2.Height = gridSize


        ' Mode 1 selects the wandering swell, and any other value selects rain.
        Select Case Mode
            Case 1
                effectEngine = New EffectEndlessRipple(1 - (gridSize - Image1.Source.Width) / gridSize, 1 - (gridSize - Image1.Source.Height) / gridSize)
            Case Else
                effectEngine = New EffectRainRipple(1 - (gridSize - Image1.Source.Width) / gridSize, 1 - (gridSize - Image1.Source.Height) / gridSize)
        End Select
        effectEngine.SmallPreviewMode = SmallPreviewMode


    End Sub

    Public Sub SetDarkness(value As Single)
        ' Keeps the overlay's colour and changes only its alpha: 0 leaves the picture unchanged
        ' and 1 covers it in black. The overlay sits inside Grid1, so it is rippled too.
        Dim getColor As Color = CType(RectangleDark.Fill, SolidColorBrush).Color
        getColor.ScA = value

        RectangleDark.Fill = New SolidColorBrush(getColor)
    End Sub

    Public Sub SetImage(image As ImageSource)
        backgroundImage = image
    End Sub

    Public Sub SetImage(bitmapGdi As System.Drawing.Bitmap)
        backgroundImage = ScreenCapture.ToBitmapSource(bitmapGdi)
    End Sub

    Public Sub SetSize(width As Integer, height As Integer)
        resizeWidth = width
        resizeHeight = height
    End Sub

    Public Sub Start()

        LoadImageAndEffect()

        Grid1.Effect = effectEngine.EffectObj
        Border1.Effect = effectEngine.EffectObjEx1
        Border2.Effect = effectEngine.EffectObjEx2
        effectEngine.Start()
    End Sub

End Class
