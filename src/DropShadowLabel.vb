' Defines a web control that wraps its inner content in an element styled with a drop-shadow
' filter, taking its color and offset from properties. A designer builds the same filter text for
' the design surface. Each class has its own copy of the color-to-hex helper. Both the helper and
' the filter format must therefore be changed in both classes to keep design view matching the
' page.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
Imports System.ComponentModel.Design

<ParseChildren(False), ToolboxData("<{0}:CCDropShadow runat=server></{0}:CCDropShadow>")> _
<Designer(GetType(DropShadowLabelDesigner))> _
<DefaultProperty("Text")> _
Public Class CCDropShadow
    Inherits WebControl
    ''' <summary>
    ''' Kept only in fields, not in ViewState, so values set from code hold for the current request
    ''' only.
    ''' </summary>
    Dim mText As String
    Dim mShadowColor As System.Drawing.Color
    Dim mOffset As Integer

    ''' <summary>
    ''' Packs the red, green and blue bytes into one integer and returns six uppercase hex digits,
    ''' ignoring alpha. Example: R=255, G=128, B=0 gives 32768 + 16711680 = 16744448, which Hex
    ''' turns into FF8000. Black gives 0, padded from 0 to 000000. Color.Empty also yields 000000.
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
    <Category("Drop Shadow"), _
    Browsable(True), Description("Text to appear in label.")> _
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


    <Category("Drop Shadow"), _
    Description("Color of the shadow portion of the label."), _
    Browsable(True)> _
    Public Property ShadowColor() As System.Drawing.Color
        Get
            EnsureChildControls()
            Return mShadowColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            EnsureChildControls()
            mShadowColor = value
        End Set
    End Property

    <Category("Drop Shadow"), _
    Description("Offset distance between normal label and the shadow portion of the label."), _
    Browsable(True)> _
    Public Property ShadowOffset() As Integer
        Get
            EnsureChildControls()
            Return mOffset
        End Get
        Set(ByVal value As Integer)
            EnsureChildControls()
            mOffset = value
        End Set
    End Property

    Protected Overrides Sub AddAttributesToRender(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim strColor As String = ConvertToHexColor(ShadowColor)
        ' The single offset feeds both offX and offY, so an offset of 3 gives offX=3,offY=3 and
        ' the shadow always moves by equal amounts on both axes.
        writer.AddStyleAttribute(HtmlTextWriterStyle.Filter, _
        "dropShadow(color=#" + strColor + ",offX=" + ShadowOffset.ToString() + ",offY=" _
        + ShadowOffset.ToString() + ")" + If(Width.IsEmpty, "", ";width:" + Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddAttributesToRender(writer)
    End Sub

End Class
Public Class DropShadowLabelDesigner
    Inherits ContainerControlDesigner

    Protected Overrides Sub AddDesignTimeCssAttributes(ByVal styleAttributes As System.Collections.IDictionary)
        ' CType fails with an exception if the designed component is not a CCDropShadow.
        Dim dp As CCDropShadow = CType(Me.Component, CCDropShadow)
        ' The designer's own copy of the hex helper is used here, so it must stay identical to the
        ' control's copy.
        Dim strColor As String = ConvertToHexColor(dp.ShadowColor)
        styleAttributes.Add("filter", _
        "dropShadow(color=#" + strColor + ",offX=" + dp.ShadowOffset.ToString() + ",offY=" _
        + dp.ShadowOffset.ToString() + ")" + If(dp.Width.IsEmpty, "", ";width:" + dp.Width.ToString(CultureInfo.InvariantCulture)) _
        )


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
