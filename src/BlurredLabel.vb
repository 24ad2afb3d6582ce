' Defines a web control that renders its inner content inside an element whose inline style
' carries a blur filter built from three settings. It also defines a designer that builds the same
' filter text for the design surface. The two classes assemble the string separately, so a format
' change must be made in both to keep design view and page output alike.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
''' <summary>
''' With ParseChildren(False), markup between the tags becomes child controls, and these render
''' inside the filtered element.
''' </summary>
<DesignerAttribute(GetType(BlurredLabelDesigner)), _
    ParseChildren(False)>
Public Class CCBlurredLabel
    Inherits WebControl
    ''' <summary>
    ''' Values live only in fields, not in ViewState, so a value set from code lasts only for the
    ''' current request.
    ''' </summary>
    Dim mAdd As Boolean
    Dim mDirection As Integer
    Dim mStrength As Integer

    <Browsable(True), _
        Category("Blurred Label"), _
        Description("Set to true to add blur to the label, set it to false to replace the label.")> _
    Public Property Add() As Boolean
        Get
            ' EnsureChildControls creates child controls once if they have not been created yet,
            ' so any read or write of these properties can trigger that step.
            EnsureChildControls()
            Return mAdd
        End Get
        Set(ByVal value As Boolean)
            EnsureChildControls()
            mAdd = value
        End Set
    End Property
    <Browsable(True), _
    Category("Blurred Label"), _
    Description("Boldness and extent of the blurred portion of the label.")> _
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

    <Browsable(True), _
        Category("Blurred Label"), _
        Description("Apparent direction of the blurred portion of the label.")> _
    Public Property Direction() As Integer
        Get
            EnsureChildControls()
            Return mDirection
        End Get
        Set(ByVal value As Integer)
            EnsureChildControls()
            mDirection = value
        End Set
    End Property
    ''' <summary>
    ''' Add renders as "True" or "False". Strength and Direction are passed through unchecked.
    ''' The width, when set, goes into the same style value in the unit it was set in.
    ''' </summary>
    Protected Overrides Sub AddAttributesToRender(ByVal writer As System.Web.UI.HtmlTextWriter)
        writer.AddStyleAttribute(HtmlTextWriterStyle.Filter, _
        "blur(add=" + Add.ToString() + ",strength = " + Strength.ToString() + ",direction=" + _
        Direction.ToString() + ")" + If(Width.IsEmpty, "", ";width:" + Width.ToString(CultureInfo.InvariantCulture)))

        MyBase.AddAttributesToRender(writer)

    End Sub

End Class
Public Class BlurredLabelDesigner
    Inherits System.Web.UI.Design.ContainerControlDesigner


    Protected Overrides Sub AddDesignTimeCssAttributes(ByVal styleAttributes As System.Collections.IDictionary)
        ' CType throws if the designed component is not a CCBlurredLabel.
        Dim dp As CCBlurredLabel = CType(Me.Component, CCBlurredLabel)
        styleAttributes.Add("filter", _
        "blur(add=" + dp.Add.ToString() _
        + ",strength = " + dp.Strength.ToString() + ",direction=" + _
        dp.Direction.ToString() + ")" + If(dp.Width.IsEmpty, "", ";width:" + dp.Width.ToString(CultureInfo.InvariantCulture)) _
        )
        MyBase.AddDesignTimeCssAttributes(styleAttributes)
    End Sub
End Class
