<%@ WebService Language="C#" Class="LoyaltyClient.loyaltyclient" %>
