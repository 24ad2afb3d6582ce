' Defines a web control whose inner content is rendered in an element styled with a glow filter,
' using a glow color and strength set by properties. A designer builds the same filter text for
' the design surface. The control and the designer each hold an identical copy of the color-to-hex
' helper. The helper and the filter format must change in both places together.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
<Designer(GetType(GlowingLabelDesigner)), _
    ParseChildren(False)> _
Public Class CCGlowingText
    Inherits WebControl
    ''' <summary>
    ''' These values sit only in fields, not ViewState, so a value set in code holds for the current
    ''' request only.
    ''' </summary>
    Dim mText As String
    Dim mGlowColor As System.Drawing.Color
    Dim mStrength As Integer


    ''' <summary>
    ''' Combines the color bytes as R*65536 + G*256 + B and keeps the last six hex digits, dropping
    ''' alpha. Example: R=0, G=0, B=16 gives 16 and Hex gives 10. Padding makes 00000010, and the
    ''' right six characters are 000010.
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

    <Description("Text to appear in label."), _
    Browsable(True), _
    Category("Glowing Label")> _
    Public Property Text() As String
        Get
            EnsureChildControls()
            Return mText
        End Get
        Set(ByVal value As String)
            EnsureChildControls()
            mText = value
        End Set
    End Property


    <Description("Color of the glowing portion of the label."), _
    Browsable(True), _
    Category("Glowing Label")> _
    Public Property GlowColor() As System.Drawing.Color
        Get
            EnsureChildControls()
            Return mGlowColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            EnsureChildControls()
            mGlowColor = value
        End Set
    End Property
    <Browsable(True), _
    Category("Glowing Label"), _
    Description("Boldness and extent of the glowing portion of the label.")> _
    Public Property Strength() As Integer
        Get
            EnsureChildControls()
            Return mStrength
        End Get
        Set(ByVal value As Integer)
            EnsureChildControls()
            mStrength = value
        End Set
    End Property
    ''' <summary>
    ''' Strength is not range checked. The width, when set, is added inside the same style value
    ''' in its own unit.
    ''' </summary>
    Protected Overrides Sub AddAttributesToRender(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim strColor As String = ConvertToHexColor(GlowColor)
        ' Example: with GlowColor red (255,0,0), Strength 5 and Width 100 pixels, the filter reads
        ' glow(color=#FF0000,strength=5);width:100px.
        writer.AddStyleAttribute(HtmlTextWriterStyle.Filter, _
        "glow(color=#" + strColor + ",strength=" + Strength.ToString() + ")" + If(Width.IsEmpty, "", ";width:" + Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddAttributesToRender(writer)
    End Sub

End Class
Public Class GlowingLabelDesigner
    Inherits System.Web.UI.Design.ContainerControlDesigner

    Protected Overrides Sub AddDesignTimeCssAttributes(ByVal styleAttributes As System.Collections.IDictionary)
        Dim dp As CCGlowingText = CType(Me.Component, CCGlowingText)
        ' The designer's own copy of the hex helper is used here, so it must stay identical to the
        ' control's copy.
        Dim strColor As String = ConvertToHexColor(dp.GlowColor)
        styleAttributes.Add("filter", _
        "glow(color=#" + strColor + ",strength=" + dp.Strength.ToString() + ")" + If(dp.Width.IsEmpty, "", ";width:" + dp.Width.ToString(CultureInfo.InvariantCulture)))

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
