<%@ page language="VB" autoeventwireup="false" codebehind="WebsiteInfoSocialNetworkview.aspx.vb" inherits="ASP.WebsiteInfoSocialNetworkview" %>
