<%@ Control Inherits="UserControl_Menu" %>
<div class="menu"><b>Web Inventory</b> | <a href="../logout.aspx">Sign out</a></div>
