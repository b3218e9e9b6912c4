<%@ Page AutoEventWireup="false" Inherits="Inventory_PurchaseRequest" %>
<%@ Register TagPrefix="uc" TagName="Menu" Src="~/UserControl/Menu.ascx" %>
<%@ Register TagPrefix="uc" TagName="Footer" Src="~/UserControl/Footer.ascx" %>
<!DOCTYPE html>
<html>
<head><meta charset="utf-8" /><title>Purchase Request</title></head>
<body>
<form id="form1" runat="server">
<uc:Menu ID="menu" runat="server" />
<h2><asp:Label ID="lt" runat="server" /> <asp:Label ID="lbDocumentName" runat="server" /></h2>
<div>
  <button id="btnCreateDocument" runat="server" type="button"></button>
  <button id="btnCreateDocumentfromTemplate" runat="server" type="button"></button>
  <button id="btnSeachDocument" runat="server" type="button"></button>
  <button id="btnSave" runat="server" type="button"></button>
  <button id="btnAppove" runat="server" type="button"></button>
  <button id="btnCancelDocment" runat="server" type="button"></button>
  <button id="btnPreview" runat="server" type="button" style="display:none"></button>
  <button id="btnPrint" runat="server" type="button"></button>
  <button id="btnReload" runat="server" type="button"></button>
  <button id="btnSendPoToSPA" runat="server" type="button"></button>
</div>
<asp:HiddenField ID="hdfDocumentID" runat="server" />
<asp:HiddenField ID="hdfDocumentShopID" runat="server" />
<asp:HiddenField ID="hdfDocumentStatus" runat="server" />
<asp:HiddenField ID="hdfIndexList" runat="server" />
<asp:HiddenField ID="hdfAuthoizeWindows" runat="server" />
<table>
  <tr>
    <td><asp:Label ID="lb1" runat="server" /></td><td><asp:Label ID="lbDocumentStatus" runat="server" /></td>
    <td><asp:Label ID="lb2" runat="server" /></td><td><asp:Label ID="lbDocumentNumber" runat="server" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lb3" runat="server" /></td>
    <td><asp:DropDownList ID="ddlInv" runat="server" /><asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="ddlInv" ErrorMessage="*" />
      <asp:DropDownList ID="ddlAccountData" runat="server" /></td>
    <td><asp:Label ID="lb7" runat="server" /></td><td><asp:DropDownList ID="ddlVendorGroup" runat="server" AutoPostBack="true" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lb4" runat="server" /></td>
    <td><asp:DropDownList ID="RdoDocs_DdlDay" runat="server" /><asp:DropDownList ID="RdoDocs_DdlMonth" runat="server" /><asp:DropDownList ID="RdoDocs_DdlYear" runat="server" /></td>
    <td><asp:Label ID="lb8" runat="server" /></td>
    <td><asp:DropDownList ID="ddlVendor" runat="server" AutoPostBack="true" /><asp:Button ID="btnSearchVendor" runat="server" Text="..." /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lb5" runat="server" /></td><td><asp:TextBox ID="txtInvoice" runat="server" /></td>
    <td><asp:Label ID="lb9" runat="server" /></td>
    <td><asp:DropDownList ID="ddlTermOfPayment" runat="server"><asp:ListItem Value="0">Cash</asp:ListItem><asp:ListItem Value="1">Credit</asp:ListItem></asp:DropDownList>
      <asp:TextBox ID="txtDay" runat="server" Columns="4" /><asp:Label ID="lbDay" runat="server" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lb6" runat="server" /></td><td><asp:TextBox ID="txtNote" runat="server" /></td>
    <td><asp:Label ID="lb10" runat="server" /></td>
    <td><asp:DropDownList ID="RdoDues_DdlDay" runat="server" /><asp:DropDownList ID="RdoDues_DdlMonth" runat="server" /><asp:DropDownList ID="RdoDues_DdlYear" runat="server" />
      <asp:DropDownList ID="ddlHourFromTime" runat="server"><asp:ListItem>0</asp:ListItem><asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem><asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem><asp:ListItem>13</asp:ListItem><asp:ListItem>14</asp:ListItem><asp:ListItem>15</asp:ListItem><asp:ListItem>16</asp:ListItem><asp:ListItem>17</asp:ListItem><asp:ListItem>18</asp:ListItem><asp:ListItem>19</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>21</asp:ListItem><asp:ListItem>22</asp:ListItem><asp:ListItem>23</asp:ListItem></asp:DropDownList>:<asp:DropDownList ID="ddlMinuteFromTime" runat="server"><asp:ListItem>0</asp:ListItem><asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem><asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem><asp:ListItem>13</asp:ListItem><asp:ListItem>14</asp:ListItem><asp:ListItem>15</asp:ListItem><asp:ListItem>16</asp:ListItem><asp:ListItem>17</asp:ListItem><asp:ListItem>18</asp:ListItem><asp:ListItem>19</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>21</asp:ListItem><asp:ListItem>22</asp:ListItem><asp:ListItem>23</asp:ListItem><asp:ListItem>24</asp:ListItem><asp:ListItem>25</asp:ListItem><asp:ListItem>26</asp:ListItem><asp:ListItem>27</asp:ListItem><asp:ListItem>28</asp:ListItem><asp:ListItem>29</asp:ListItem><asp:ListItem>30</asp:ListItem><asp:ListItem>31</asp:ListItem><asp:ListItem>32</asp:ListItem><asp:ListItem>33</asp:ListItem><asp:ListItem>34</asp:ListItem><asp:ListItem>35</asp:ListItem><asp:ListItem>36</asp:ListItem><asp:ListItem>37</asp:ListItem><asp:ListItem>38</asp:ListItem><asp:ListItem>39</asp:ListItem><asp:ListItem>40</asp:ListItem><asp:ListItem>41</asp:ListItem><asp:ListItem>42</asp:ListItem><asp:ListItem>43</asp:ListItem><asp:ListItem>44</asp:ListItem><asp:ListItem>45</asp:ListItem><asp:ListItem>46</asp:ListItem><asp:ListItem>47</asp:ListItem><asp:ListItem>48</asp:ListItem><asp:ListItem>49</asp:ListItem><asp:ListItem>50</asp:ListItem><asp:ListItem>51</asp:ListItem><asp:ListItem>52</asp:ListItem><asp:ListItem>53</asp:ListItem><asp:ListItem>54</asp:ListItem><asp:ListItem>55</asp:ListItem><asp:ListItem>56</asp:ListItem><asp:ListItem>57</asp:ListItem><asp:ListItem>58</asp:ListItem><asp:ListItem>59</asp:ListItem></asp:DropDownList></td>
  </tr>
</table>
<table>
  <thead>
    <tr>
      <th><button id="cmdEditMultipleDocDetail" runat="server" type="button"></button></th>
      <th><span id="chk" runat="server"></span></th>
      <th><asp:Label ID="lh1" runat="server" /></th><th><asp:Label ID="lhSupplierCode" runat="server" /></th><th><asp:Label ID="lh2" runat="server" /></th>
      <th><asp:Label ID="lh3" runat="server" /></th><th><asp:Label ID="lh5" runat="server" /></th><th><asp:Label ID="lh4" runat="server" /></th>
      <th><asp:Label ID="lh6" runat="server" /></th><th><asp:Label ID="lh7" runat="server" /></th><th><asp:Label ID="lh8" runat="server" /></th><th></th>
    </tr>
  </thead>
  <tbody>
    <asp:Label ID="tr1" runat="server" />
    <tr id="trEdit" runat="server">
      <td><button id="btnDelete" runat="server" type="button"></button><button id="btnCancelMaterial" runat="server" type="button"></button></td>
      <td></td>
      <td><asp:TextBox ID="txtCode" runat="server" AutoPostBack="true" Columns="8" /><button id="btnSearchMaterial" runat="server" type="button">...</button></td>
      <td><asp:Label ID="lbMaterialSupplier" runat="server" /></td>
      <td><asp:Label ID="lbMaterialName" runat="server" /></td>
      <td><asp:TextBox ID="txtAmount" runat="server" Columns="6" /></td>
      <td><asp:DropDownList ID="ddlUnit" runat="server" AutoPostBack="true" /></td>
      <td><asp:TextBox ID="txtPricePerUnit" runat="server" Columns="8" /></td>
      <td><asp:TextBox ID="txtDiscount" runat="server" Columns="6" /><asp:DropDownList ID="ddlDiscount" runat="server"><asp:ListItem Value="1">Amount</asp:ListItem><asp:ListItem Value="2">%</asp:ListItem></asp:DropDownList></td>
      <td><asp:DropDownList ID="ddlVAT" runat="server"><asp:ListItem Value="0">N</asp:ListItem><asp:ListItem Value="1">E</asp:ListItem><asp:ListItem Value="2">V</asp:ListItem></asp:DropDownList></td>
      <td><asp:Label ID="lbTotal" runat="server" /></td>
      <td><button id="btnSaveMaterial" runat="server" type="button"></button>
        <asp:HiddenField ID="hdfMaterialID" runat="server" /><asp:HiddenField ID="hdfMaterialUnitID" runat="server" /><asp:HiddenField ID="hdfDocDetailID" runat="server" /></td>
    </tr>
    <asp:Label ID="tr2" runat="server" />
  </tbody>
  <asp:Label ID="ft" runat="server" />
</table>
<table>
  <tr><td><asp:Label ID="lf1" runat="server" /></td><td><asp:Label ID="lbSubTotal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lf2" runat="server" /></td><td><asp:Label ID="lbDiscount" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lf3" runat="server" /></td><td><asp:Label ID="lbNetPrice" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lf4" runat="server" /></td><td><asp:Label ID="lbTotalVAT" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lf5" runat="server" /></td><td><asp:Label ID="lbGrandTotal" runat="server" /></td></tr>
</table>
<div id="responseText" runat="server"><asp:Label ID="msgResponse" runat="server" ForeColor="Red" /></div>
<asp:HiddenField ID="hfd_action_button" runat="server" />
<uc:Footer ID="Footer1" runat="server" />
</form>
</body>
</html>
