' Renders a small fixed-size control whose content is an HTML meta tag requesting an iris
' page-exit transition of a set duration. If building that markup fails, it writes a plain text
' placeholder instead.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Public Class CCPageTransition_Iris
    Inherits WebControl
    Dim mDuration As Single = 1

    Private Sub CCPageTransition_Iris_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Init runs after the tag's attributes are applied, so these 20-pixel sizes replace any
        ' Width or Height given in markup.
        Width = 20
        Height = 20
    End Sub

    <Category("Iris Transition"), _
    Description("Set the effect duration (typically 1 or 2)"), _
    Browsable(True)> _
    Public Property TransitionDuration() As Single
        Get
            Return mDuration
        End Get
        Set(ByVal value As Single)
            mDuration = value
        End Set
    End Property

    Protected Overrides Sub RenderContents(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim sb As StringBuilder
        Try
            sb = New StringBuilder()
            sb.Append("<meta http-equiv='Page-Exit' ")
            ' Invariant culture keeps a decimal point, so a duration of 1.5 is written as
            ' duration=1.5 in every culture.
            sb.Append("content='progid:DXImageTransform.Microsoft.Iris(duration=" + TransitionDuration.ToString(CultureInfo.InvariantCulture) + ")' />")
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.Write(sb.ToString())
            writer.RenderEndTag()
        Catch ex As Exception
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.Write("Iris Transition Control")
            writer.RenderEndTag()
        End Try
    End Sub
End Class
