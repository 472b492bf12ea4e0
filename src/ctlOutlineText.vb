' Draws text as vector geometry, filling it with Fill and outlining it with a Stroke pen,
' optionally with a box around the text. Every registered property uses AffectsRender and the
' shared OnOutlineTextInvalidated callback. That callback rebuilds the cached geometry through
' CreateText, and OnRender only draws what is cached. The geometry is therefore rebuilt when a
' property changes, not on every render pass.
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' ふちどりTextBlock
''' </summary>
Public Class ctlOutlineText
    Inherits FrameworkElement


    'Bold/Italic properties to create the formattedtext object for the control
    Public Shared ReadOnly BoldProperty As DependencyProperty = DependencyProperty.Register("Bold", GetType(Boolean), GetType(ctlOutlineText), New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    ''' <summary>
    ''' Default fill is a LightSteelBlue brush; the default stroke below is Teal.
    ''' </summary>
    Public Shared ReadOnly FillProperty As DependencyProperty = DependencyProperty.Register("Fill", GetType(Brush), GetType(ctlOutlineText), New FrameworkPropertyMetadata(New SolidColorBrush(Colors.LightSteelBlue), FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    Public Shared ReadOnly AlignmentProperty As DependencyProperty = DependencyProperty.Register("Alignment", GetType(TextAlignment), GetType(ctlOutlineText), New FrameworkPropertyMetadata(TextAlignment.Left, FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    ''' <summary>
    ''' Separate from the inherited text font properties; only this Font value feeds the Typeface in
    ''' CreateText.
    ''' </summary>
    Public Shared ReadOnly FontProperty As DependencyProperty = DependencyProperty.Register("Font", GetType(FontFamily), GetType(ctlOutlineText), New FrameworkPropertyMetadata(New FontFamily("Arial"), FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    Public Shared ReadOnly FontSizeProperty As DependencyProperty = DependencyProperty.Register("FontSize", GetType(Double), GetType(ctlOutlineText), New FrameworkPropertyMetadata(48.0, FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    Public Shared ReadOnly HighlightProperty As DependencyProperty = DependencyProperty.Register("Highlight", GetType(Boolean), GetType(ctlOutlineText), New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    Public Shared ReadOnly ItalicProperty As DependencyProperty = DependencyProperty.Register("Italic", GetType(Boolean), GetType(ctlOutlineText), New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    Public Shared ReadOnly StrokeProperty As DependencyProperty = DependencyProperty.Register("Stroke", GetType(Brush), GetType(ctlOutlineText), New FrameworkPropertyMetadata(New SolidColorBrush(Colors.Teal), FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    ''' <summary>
    ''' Typed as UInt16, so the pen width is always a whole, non-negative number. The default of 0
    ''' gives no visible outline.
    ''' </summary>
    Public Shared ReadOnly StrokeThicknessProperty As DependencyProperty = DependencyProperty.Register("StrokeThickness", GetType(UInt16), GetType(ctlOutlineText), New FrameworkPropertyMetadata(CUShort(0), FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))
    Public Shared ReadOnly TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String), GetType(ctlOutlineText), New FrameworkPropertyMetadata(String.Empty, FrameworkPropertyMetadataOptions.AffectsRender, AddressOf OnOutlineTextInvalidated))

    ''' <summary>
    ''' Outline of the text placed at the origin. It is written by CreateText and read by OnRender.
    ''' </summary>
    Private _textGeometry As Geometry
    ''' <summary>
    ''' Box geometry around the text, rebuilt only while Highlight is true.
    ''' </summary>
    Private _textHighLightGeometry As Geometry

#Region " Events "
    Private Shared Sub OnOutlineTextInvalidated(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        ' The callback is shared by every property, so the instance is recovered from d.
        Dim outlineText As ctlOutlineText = TryCast(d, ctlOutlineText)
        outlineText.CreateText()
    End Sub
#End Region ' Events

#Region " Methods "
    'overwritten from Baseclass UIElement. Called whenever Avalon renders the control
    Protected Overrides Sub OnRender(ByVal drawingContext As DrawingContext)
        ' The stroke is drawn before the fill, so the fill covers the inner half of the stroke and
        ' only the outer half shows as the border. Miter joins keep the corners sharp.
        Dim outlinePen As Pen = New Pen(Stroke, StrokeThickness)
        outlinePen.LineJoin = PenLineJoin.Miter
        outlinePen.MiterLimit = 0.0
        drawingContext.DrawGeometry(Nothing, outlinePen, _textGeometry)
        drawingContext.DrawGeometry(Fill, Nothing, _textGeometry)
        If Highlight = True Then
            ' The highlight box is only outlined, with a fresh pen of the same brush and width but
            ' default joins.
            drawingContext.DrawGeometry(Nothing, New Pen(Stroke, StrokeThickness), _textHighLightGeometry)
        End If
    End Sub

    ' if one of the dependency properties has been changed we have to refresh the whole formattedtext thingie
    Public Sub CreateText()
        Dim style As FontStyle = FontStyles.Normal
        ' The weight defaults to Medium rather than Normal, and Bold switches it to Bold.
        Dim weight As FontWeight = FontWeights.Medium
        If (Bold = True) Then
            weight = FontWeights.Bold
        End If
        If (Italic = True) Then
            style = FontStyles.Italic
        End If
        ' Culture and flow direction are fixed. The Black brush never appears, because only the
        ' geometry built from this text is drawn.
        Dim formatted As FormattedText = New FormattedText(Text, System.Globalization.CultureInfo.GetCultureInfo("en-us"), FlowDirection.LeftToRight, New Typeface(Font, style, weight, FontStretches.Normal), FontSize, Brushes.Black)
        ' Alignment is set before BuildGeometry so that it shapes the cached outline.
        formatted.TextAlignment = Alignment
        _textGeometry = formatted.BuildGeometry(New Point(0, 0))
        If Highlight = True Then
            ' When Highlight is later turned off, the previous box is left in place but OnRender
            ' no longer draws it.
            _textHighLightGeometry = formatted.BuildHighlightGeometry(New Point(0, 0))
        End If
    End Sub
#End Region 'Methods


#Region " Poperties "
    'the following properties are the input for the CreateText function
    Public Property Bold() As Boolean
        Get
            Return CBool(GetValue(BoldProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(BoldProperty, value)
        End Set
    End Property
    Public Property Fill() As Brush
        Get
            Return CType(GetValue(FillProperty), Brush)
        End Get
        Set(ByVal value As Brush)
            SetValue(FillProperty, value)
        End Set
    End Property
    Public Property Alignment() As TextAlignment
        Get
            Return CType(GetValue(AlignmentProperty), TextAlignment)
        End Get
        Set(ByVal value As TextAlignment)
            SetValue(AlignmentProperty, value)
        End Set
    End Property
    Public Property Font() As FontFamily
        Get
            Return CType(GetValue(FontProperty), FontFamily)
        End Get
        Set(ByVal value As FontFamily)
            SetValue(FontProperty, value)
        End Set
    End Property
    Public Property FontSize() As Double
        Get
            Return CDbl(GetValue(FontSizeProperty))
        End Get
        Set(ByVal value As Double)
            SetValue(FontSizeProperty, value)
        End Set
    End Property
    Public Property Highlight() As Boolean
        Get
            Return CBool(GetValue(HighlightProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(HighlightProperty, value)
        End Set
    End Property
    Public Property Italic() As Boolean
        Get
            Return CBool(GetValue(ItalicProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(ItalicProperty, value)
        End Set
    End Property
    Public Property Stroke() As Brush
        Get
            Return CType(GetValue(StrokeProperty), Brush)
        End Get
        Set(ByVal value As Brush)
            SetValue(StrokeProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Read by OnRender as the pen width for both the text outline and the highlight box.
    ''' </summary>
    Public Property StrokeThickness() As UInt16
        Get
            Return CType(GetValue(StrokeThicknessProperty), UInt16)
        End Get
        Set(ByVal value As UInt16)
            SetValue(StrokeThicknessProperty, value)
        End Set
    End Property
    Public Property Text() As String
        Get
            Return CStr(GetValue(TextProperty))
        End Get
        Set(ByVal value As String)
            SetValue(TextProperty, value)
        End Set
    End Property
#End Region 'Properties

End Class
