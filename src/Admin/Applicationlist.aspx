<%@ page language="VB" autoeventwireup="true" codebehind="Applicationlist.aspx.vb" inherits="ASP.Applicationlist" %>
