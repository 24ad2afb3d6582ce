' Defines a web control whose inner content is rendered in an element styled with an engrave
' filter, driven by a bias value and an enabled flag. A designer writes the same filter into the
' design-time style. The runtime and designer strings are separate copies, so edits to the filter
' format must be made to both.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
<Designer(GetType(EngravedLabelDesigner)), _
ParseChildren(False)> _
Public Class CCEngrave
    Inherits WebControl
    ''' <summary>
    ''' Stored in fields only, not ViewState, so a value assigned in code is not kept across
    ''' requests.
    ''' </summary>
    Dim mEnabled As Boolean
    Dim mBias As Single
    <Description("Enable or display the engraved effect."), _
        Category("Engraved Label"), _
        Browsable(True)> _
    Public Property EngraveEnabled() As Boolean
        Get
            ' Each accessor calls EnsureChildControls first, so reading or setting a property can
            ' cause child controls to be created.
            EnsureChildControls()
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            EnsureChildControls()
            mEnabled = value
        End Set
    End Property

    <Description("Set the bias for the engraved effect."), _
        Browsable(True), _
        Category("Engraved Label")> _
    Public Property Bias() As Single
        Get
            EnsureChildControls()
            Return mBias
        End Get
        Set(ByVal value As Single)
            EnsureChildControls()
            mBias = value
        End Set
    End Property
    ''' <summary>
    ''' Bias is written with a point for decimals whatever the culture, and enabled as "True" or
    ''' "False". The width, when set, is written in the unit it was set in.
    ''' </summary>
    Protected Overrides Sub AddAttributesToRender(ByVal writer As System.Web.UI.HtmlTextWriter)
        writer.AddStyleAttribute(HtmlTextWriterStyle.Filter, _
        "progid:DXImageTransform.Microsoft.Engrave(bias=" + Bias.ToString(CultureInfo.InvariantCulture) + ",enabled = " + _
        EngraveEnabled.ToString() + ")" + If(Width.IsEmpty, "", ";width:" + Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddAttributesToRender(writer)
    End Sub

End Class
Public Class EngravedLabelDesigner
    Inherits System.Web.UI.Design.ContainerControlDesigner

    Protected Overrides Sub AddDesignTimeCssAttributes(ByVal styleAttributes As System.Collections.IDictionary)
        Dim dp As CCEngrave = CType(Me.Component, CCEngrave)
        ' Add on an IDictionary throws when the key is already present, so the filter key must be
        ' added only once, and before the base call.
        styleAttributes.Add("filter", _
        "progid:DXImageTransform.Microsoft.Engrave(bias=" + dp.Bias.ToString(CultureInfo.InvariantCulture) + ",enabled = " + _
        dp.EngraveEnabled.ToString() + ")" + If(dp.Width.IsEmpty, "", ";width:" + dp.Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddDesignTimeCssAttributes(styleAttributes)
    End Sub
End Class
