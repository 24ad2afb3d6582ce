' Defines a web control that renders its inner content in an element carrying an emboss filter
' with a bias and an on/off flag. A designer writes the same filter into the design-time style.
' The two strings are built separately, so any change to one must be copied to the other.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
<ParseChildren(False), _
Designer(GetType(EmbossedLabelDesigner))> _
Public Class CCEmboss
    Inherits WebControl
    ''' <summary>
    ''' Plain fields rather than ViewState hold these values, so values set in code last only for
    ''' the current request.
    ''' </summary>
    Dim mEnabled As Boolean
    Dim mBias As Single


    <Browsable(True), _
        Category("Embossed Label"), _
         Description("Enable or display the embossed effect.")> _
    Public Property EmbossEnabled() As Boolean
        Get
            ' EnsureChildControls runs CreateChildControls once if needed, so any property access
            ' may trigger child control creation.
            EnsureChildControls()
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            EnsureChildControls()
            mEnabled = value
        End Set
    End Property

    <Category("Embossed Label"), _
    Description("Set the bias for the embossed effect."), _
     Browsable(True)> _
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
    ''' "False". The width, when set, is added inside the filter value in its own unit.
    ''' </summary>
    Protected Overrides Sub AddAttributesToRender(ByVal writer As System.Web.UI.HtmlTextWriter)
        writer.AddStyleAttribute(HtmlTextWriterStyle.Filter, _
        "progid:DXImageTransform.Microsoft.Emboss(bias=" + Bias.ToString(CultureInfo.InvariantCulture) + ",enabled = " + _
        EmbossEnabled.ToString() + ")" + If(Width.IsEmpty, "", ";width:" + Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddAttributesToRender(writer)
    End Sub

End Class
Public Class EmbossedLabelDesigner
    Inherits System.Web.UI.Design.ContainerControlDesigner

    Protected Overrides Sub AddDesignTimeCssAttributes(ByVal styleAttributes As System.Collections.IDictionary)
        Dim dp As CCEmboss = CType(Me.Component, CCEmboss)
        ' The filter is added before the base call. IDictionary.Add throws if a filter key already
        ' exists, so this entry must not be added twice.
        styleAttributes.Add("filter", _
        "progid:DXImageTransform.Microsoft.Emboss(bias=" + dp.Bias.ToString(CultureInfo.InvariantCulture) + ",enabled = " + _
        dp.EmbossEnabled.ToString() + ")" + If(dp.Width.IsEmpty, "", ";width:" + dp.Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddDesignTimeCssAttributes(styleAttributes)

    End Sub
End Class
