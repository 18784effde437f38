<%@ page language="VB" autoeventwireup="true" codebehind="CompanyVideosTypelist.aspx.vb" inherits="ASP.CompanyVideosTypelist" %>
