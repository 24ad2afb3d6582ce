' Defines a container control whose inner content is rendered in an element styled with a
' two-color gradient filter. A designer builds the same filter for the design surface. Both
' classes map the orientation enum to the filter's numeric GradientType, and each keeps its own
' hex color helper. The mapping, the helper and the string format must therefore change together.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
<Designer(GetType(GradientDesigner)), ParseChildren(False)> _
Public Class CCGradient
    Inherits WebControl
    ''' <summary>
    ''' Enum values are not written as they are; the render code maps them to a filter number.
    ''' </summary>
    Public Enum Orientation
        Vertical = 0
        Horizontal = 1
    End Enum
    ''' <summary>
    ''' Held only in fields, not ViewState, so a value set in code lasts for the current request
    ''' only. A never-set color is Color.Empty, which renders as 000000.
    ''' </summary>
    Dim mEnabled As Boolean
    Dim mStartColor As System.Drawing.Color
    Dim mEndColor As System.Drawing.Color
    Dim mGradientType As Orientation

    ''' <summary>
    ''' Builds an RRGGBB integer from the color bytes and keeps the last six hex digits, dropping
    ''' alpha. Example: R=18, G=52, B=86 gives 86 + 13312 + 1179648 = 1193046, which is 123456 in
    ''' hex.
    ''' </summary>
    Private Function ConvertToHexColor(ByVal clr As System.Drawing.Color) As String
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer
        r = clr.R()
        g = clr.G()
        b = clr.B()


        Dim hColor As Integer = b + g * 256 + r * 256 * 256

        Return Microsoft.VisualBasic.Right("000000" & Microsoft.VisualBasic.Hex(hColor), 6)
    End Function
    <Browsable(True), _
        Category("Gradient Container"), _
        Description("Enable or display the embossed effect.")> _
    Public Property GradientEnabled() As Boolean
        Get
            EnsureChildControls()
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            EnsureChildControls()
            mEnabled = value
        End Set
    End Property

    <Browsable(True), _
        Description("Set the start color for the gradient container."), _
        Category("Gradient Container")> _
    Public Property StartColor() As System.Drawing.Color
        Get
            EnsureChildControls()
            Return mStartColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            EnsureChildControls()
            mStartColor = value
        End Set
    End Property

    <Browsable(True), _
        Description("Set the end color for the gradient container."), _
        Category("Gradient Container")> _
    Public Property EndColor() As System.Drawing.Color
        Get
            EnsureChildControls()
            Return mEndColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            EnsureChildControls()
            mEndColor = value
        End Set
    End Property

    <Category("Gradient Container"), _
    Description("Set the gradient orientation."), _
    Browsable(True)> _
    Public Property GradientType() As Orientation
        Get
            EnsureChildControls()
            Return mGradientType
        End Get
        Set(ByVal value As Orientation)
            EnsureChildControls()
            mGradientType = value
        End Set
    End Property
    Protected Overrides Sub AddAttributesToRender(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim strStart As String = ConvertToHexColor(StartColor)
        Dim strEnd As String = ConvertToHexColor(EndColor)
        Dim Direction As Integer = 0
        ' Horizontal writes 0, and every other value, including Vertical, writes 1. The written
        ' number is therefore the opposite of the enum's own value: Vertical (0) gives
        ' GradientType=1.
        If GradientType = Orientation.Horizontal Then
            Direction = 0
        Else
            Direction = 1
        End If
        ' Example: Horizontal, enabled, white to black gives
        ' GradientType=0,enabled=True,StartColorStr=#FFFFFF,EndColorStr=#000000. The & operator
        ' turns Direction into text here, while the designer calls ToString; both give the same
        ' digit.
        writer.AddStyleAttribute(HtmlTextWriterStyle.Filter, _
        "progid:DXImageTransform.Microsoft.Gradient(GradientType=" & _
        Direction & ",enabled=" + GradientEnabled.ToString() + ",StartColorStr=#" _
        + strStart + ",EndColorStr=#" + strEnd + ")" + If(Width.IsEmpty, "", ";width:" + Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddAttributesToRender(writer)

    End Sub

End Class
Public Class GradientDesigner
    Inherits ContainerControlDesigner

    Protected Overrides Sub AddDesignTimeCssAttributes(ByVal styleAttributes As System.Collections.IDictionary)
        Dim dp As CCGradient = CType(Me.Component, CCGradient)
        Dim strStart As String = ConvertToHexColor(dp.StartColor)
        Dim strEnd As String = ConvertToHexColor(dp.EndColor)

        Dim Direction As Integer = 0
        ' This must mirror the control's mapping exactly, or design view shows the gradient the
        ' other way from the page.
        If dp.GradientType = CCGradient.Orientation.Horizontal Then
            Direction = 0
        Else
            Direction = 1
        End If
        styleAttributes.Add("filter", _
        "progid:DXImageTransform.Microsoft.Gradient(GradientType=" + Direction.ToString + ",enabled=" + dp.GradientEnabled.ToString + ",StartColorStr=#" _
        + strStart + ",EndColorStr=#" + strEnd + ")" + If(dp.Width.IsEmpty, "", ";width:" + dp.Width.ToString(CultureInfo.InvariantCulture)))


        MyBase.AddDesignTimeCssAttributes(styleAttributes)

    End Sub
    Private Function ConvertToHexColor(ByVal clr As System.Drawing.Color) As String
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer
        r = clr.R()
        g = clr.G()
        b = clr.B()


        Dim hColor As Integer = b + g * 256 + r * 256 * 256

        Return Microsoft.VisualBasic.Right("000000" & Microsoft.VisualBasic.Hex(hColor), 6)
    End Function
End Class
