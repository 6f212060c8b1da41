<%@ Application Language="C#" Inherits="LoyaltyClient.Global" %>
