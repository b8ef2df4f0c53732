<%@ Page AutoEventWireup="false" Inherits="haber.haberekle" %>
<html>
<head><title>Haber Ekle</title></head>
<body>
<form runat="server">
Baslik: <asp:TextBox id="baslik" runat="server" /><br>
Detay: <asp:TextBox id="detay" runat="server" TextMode="MultiLine" /><br>
Gorun: <asp:TextBox id="haber_gorun" runat="server" /><br>
Ekleyen: <asp:TextBox id="ekleyen" runat="server" /><br>
Kaynak: <asp:TextBox id="kaynak" runat="server" /><br>
<asp:Button id="ekle" runat="server" Text="Ekle" />
</form>
</body>
</html>
