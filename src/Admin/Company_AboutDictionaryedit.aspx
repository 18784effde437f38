<%@ page language="VB" autoeventwireup="true" codebehind="Company_AboutDictionaryedit.aspx.vb" inherits="ASP.Company_AboutDictionaryedit" %>
