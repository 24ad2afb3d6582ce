<%@ Page %>
<%@ Register TagPrefix="dx" Namespace="DXFilterControls" Assembly="DXFilterControls" %>
<!DOCTYPE html>
<html>
<head><title>DXFilterControls</title></head>
<body>
  <dx:CCPageTransition_Iris runat="server" TransitionDuration="2" />
  <p><dx:CCBlurredLabel runat="server" Add="True" Strength="5" Direction="90" Width="200px">Blurred label</dx:CCBlurredLabel></p>
  <p><dx:CCDropShadow runat="server" ShadowColor="#808080" ShadowOffset="3" Width="200px">Drop shadow</dx:CCDropShadow></p>
  <p><dx:CCEmboss runat="server" Bias="0.5" EmbossEnabled="True" Width="200px">Embossed label</dx:CCEmboss></p>
  <p><dx:CCEngrave runat="server" Bias="0.5" EngraveEnabled="True" Width="200px">Engraved label</dx:CCEngrave></p>
  <p><dx:CCGlowingText runat="server" GlowColor="Gold" Strength="4" Width="200px">Glowing text</dx:CCGlowingText></p>
  <dx:CCGradient runat="server" StartColor="Navy" EndColor="White" GradientEnabled="True" GradientType="Horizontal" Width="300px">
    <div>Gradient container with <b>nested</b> markup</div>
  </dx:CCGradient>
</body>
</html>
