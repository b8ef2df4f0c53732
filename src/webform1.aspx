<%@ Page AutoEventWireup="false" Inherits="haber._default" %>
<html>
<head><title>Haberler</title></head>
<body>
<form runat="server">
<asp:Label id="Haber_Sayisi" runat="server" />
<asp:DataGrid id="DataGrid1" runat="server" />
</form>
</body>
</html>
