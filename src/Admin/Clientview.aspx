<%@ page language="VB" autoeventwireup="true" codebehind="Clientview.aspx.vb" inherits="ASP.Clientview" %>
