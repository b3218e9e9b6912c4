<%@ Control Inherits="UserControl_Footer" %>
<div class="footer">Web Inventory</div>
