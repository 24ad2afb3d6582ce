''' <summary>
''' Tests that each custom web control writes the expected filter style text, width and content when
''' rendered. Most tests set a few properties, then call Render, which appends a "Hello" literal
''' child and renders under a German culture where decimals are written with a comma. The assertions
''' still expect dot decimals such as 0.5, 1.5 and 50.5%. The Iris test instead runs a whole Page
''' request, so it sees the page output rather than only the control's own markup.
''' </summary>
Public Class ControlTests

    ''' <summary>
    ''' Runs the action on a server whose culture writes decimals with a comma.
    ''' </summary>
    Private Shared Sub WithCommaDecimals(ByVal action As Action)
        ' The current culture is saved so Finally can put it back even if the action throws;
        ' otherwise later tests on the same thread would run under de-DE.
        Dim culture As CultureInfo = CultureInfo.CurrentCulture
        CultureInfo.CurrentCulture = New CultureInfo("de-DE")
        Try
            action()
        Finally
            CultureInfo.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' Puts a child control between the tags, as the page parser does with ParseChildren(False),
    ''' and renders the control as a page would, with comma decimals.
    ''' </summary>
    Private Shared Function Render(ByVal control As WebControl) As String
        ' The literal is added after any children the test already added, so "Hello" always
        ' renders last, just before the closing span.
        control.Controls.Add(New LiteralControl("Hello"))
        Dim sw As New StringWriter()
        ' Only the render itself runs under the comma culture; the property values were set before
        ' it under the normal culture.
        WithCommaDecimals(Sub() control.RenderControl(New HtmlTextWriter(sw)))
        Return sw.ToString()
    End Function

    <Fact>
    Public Sub BlurredLabelWritesBlurAndContent()
        Dim c As New CCBlurredLabel()
        c.Add = True
        c.Strength = 5
        c.Direction = 90
        c.Width = Unit.Pixel(120)
        Dim html As String = Render(c)
        Assert.Contains("filter:blur(add=True,strength = 5,direction=90);width:120px", html)
        Assert.Contains(">Hello</span>", html)
    End Sub

    <Fact>
    Public Sub DropShadowFeedsOneOffsetToBothAxes()
        Dim c As New CCDropShadow()
        c.ShadowColor = Color.FromArgb(255, 16, 0)
        c.ShadowOffset = 3
        Dim html As String = Render(c)
        ' The single offset of 3 appears as both offX and offY. The colour 255,16,0 becomes hex
        ' FF,10,00, giving #FF1000.
        Assert.Contains("dropShadow(color=#FF1000,offX=3,offY=3)", html)
        Assert.Contains(">Hello</span>", html)
    End Sub

    <Fact>
    Public Sub EmbossWritesBiasAndEnabled()
        Dim c As New CCEmboss()
        c.Bias = 0.5
        c.EmbossEnabled = True
        Dim html As String = Render(c)
        ' Under de-DE a culture-formatted 0.5 would read "0,5", so this match requires invariant
        ' formatting of Bias.
        Assert.Contains("progid:DXImageTransform.Microsoft.Emboss(bias=0.5,enabled = True)", html)
        Assert.Contains(">Hello</span>", html)
    End Sub

    <Fact>
    Public Sub EngraveWritesBiasAndEnabled()
        Dim c As New CCEngrave()
        c.Bias = 0.7
        c.EngraveEnabled = False
        Dim html As String = Render(c)
        Assert.Contains("progid:DXImageTransform.Microsoft.Engrave(bias=0.7,enabled = False)", html)
        Assert.Contains(">Hello</span>", html)
    End Sub

    <Fact>
    Public Sub GlowingTextWritesGlow()
        Dim c As New CCGlowingText()
        c.GlowColor = Color.FromArgb(16, 32, 48)
        c.Strength = 4
        Dim html As String = Render(c)
        Assert.Contains("glow(color=#102030,strength=4)", html)
        Assert.Contains(">Hello</span>", html)
    End Sub

    <Fact>
    Public Sub GradientWritesColoursAroundNestedContent()
        Dim c As New CCGradient()
        c.GradientEnabled = True
        c.StartColor = Color.FromArgb(255, 16, 0)
        c.EndColor = Color.FromArgb(16, 32, 48)
        c.Width = Unit.Percentage(50.5)
        Dim inner As New Panel()
        inner.Controls.Add(New LiteralControl("Inside"))
        c.Controls.Add(inner)
        Dim html As String = Render(c)
        ' Unit.Percentage(50.5) must come out as 50.5% despite the comma culture.
        Assert.Contains(",enabled=True,StartColorStr=#FF1000,EndColorStr=#102030);width:50.5%", html)
        ' The \s* parts allow whitespace or line breaks around the Panel's rendered content.
        Assert.Matches("<div>\s*Inside\s*</div>Hello</span>", html)
        ' A gradient with no Width set must leave width out of the style entirely.
        Assert.DoesNotContain("width:", Render(New CCGradient()))
    End Sub

    <Fact>
    Public Sub IrisWritesPageExitMetaAtTwentyPixels()
        Dim iris As New CCPageTransition_Iris()
        iris.Width = Unit.Pixel(300)
        iris.TransitionDuration = 1.5
        Dim page As New Page()
        page.Controls.Add(iris)
        Dim sw As New StringWriter()
        ' The response writes into sw, so the whole page output can be read back as a string once
        ' it is flushed.
        Dim context As New HttpContext(New HttpRequest("Default.aspx", "http://localhost/Default.aspx", ""), New HttpResponse(sw))
        WithCommaDecimals(Sub() page.ProcessRequest(context))
        ' The response may still hold output in its buffer after the request, so it is flushed
        ' before sw is read.
        context.Response.Flush()
        Dim html As String = sw.ToString()
        ' Width was set to 300 pixels, yet both width and height are expected at 20px.
        Assert.Contains("width:20px;", html)
        Assert.Contains("height:20px;", html)
        Assert.Contains("<meta http-equiv='Page-Exit' content='progid:DXImageTransform.Microsoft.Iris(duration=1.5)' />", html)
    End Sub

    <Fact>
    Public Sub ColoursArePaddedToSixHexDigits()
        ' Blue 10 is hex A; the control must pad it to #00000A rather than write a short form.
        Dim blue As Color = Color.FromArgb(0, 0, 10)
        Dim shadow As New CCDropShadow()
        shadow.ShadowColor = blue
        Dim glow As New CCGlowingText()
        glow.GlowColor = blue
        Dim gradient As New CCGradient()
        gradient.StartColor = blue
        gradient.EndColor = blue
        Assert.Contains("color=#00000A,", Render(shadow))
        Assert.Contains("color=#00000A,", Render(glow))
        Assert.Contains("StartColorStr=#00000A,EndColorStr=#00000A)", Render(gradient))
    End Sub

    <Theory>
    <InlineData(CCGradient.Orientation.Horizontal, 0)>
    <InlineData(CCGradient.Orientation.Vertical, 1)>
    Public Sub GradientOrientationIsWrittenReversed(ByVal orientation As CCGradient.Orientation, ByVal written As Integer)
        Dim c As New CCGradient()
        c.GradientType = orientation
        ' Horizontal is expected as 0 and Vertical as 1.
        Assert.Contains("Gradient(GradientType=" & written & ",", Render(c))
    End Sub

End Class
