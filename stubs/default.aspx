<%-- Stand-in for the application's start page (not part of this project): sends a signed-in user on to the purchase request page --%>
<%@ Page AutoEventWireup="false" Inherits="Stubs_Default" %>
