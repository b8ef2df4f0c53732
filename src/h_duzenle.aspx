<%@ Page AutoEventWireup="false" Inherits="haber.h_duzenle" %>
<html>
<head><title>Haber Duzenle</title></head>
<body>
<form runat="server">
No: <asp:TextBox id="tid" runat="server" /><br>
Baslik: <asp:TextBox id="baslik" runat="server" />
<asp:RequiredFieldValidator id="rbaslik" runat="server" ControlToValidate="baslik" ErrorMessage="Baslik yazin" /><br>
Detay: <asp:TextBox id="detay" runat="server" TextMode="MultiLine" />
<asp:RequiredFieldValidator id="RequiredFieldValidator1" runat="server" ControlToValidate="detay" ErrorMessage="Detay yazin" /><br>
Gorun: <asp:TextBox id="haber_gorun" runat="server" /><br>
Ekleyen: <asp:TextBox id="ekleyen" runat="server" />
<asp:RequiredFieldValidator id="RequiredFieldValidator2" runat="server" ControlToValidate="ekleyen" ErrorMessage="Ekleyen yazin" /><br>
Kaynak: <asp:TextBox id="kaynak" runat="server" /><br>
<asp:Image id="Image1" runat="server" /><br>
<asp:Label id="lhata" runat="server" />
<asp:Button id="gonder" runat="server" Text="Kaydet" />
<asp:Button id="Button2" runat="server" Text="Temizle" CausesValidation="false" />
</form>
</body>
</html>
