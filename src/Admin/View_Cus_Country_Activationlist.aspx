<%@ page language="VB" autoeventwireup="true" codebehind="View_Cus_Country_Activationlist.aspx.vb" inherits="ASP.View_Cus_Country_Activationlist" %>
