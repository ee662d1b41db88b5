<%@ Application Language="C#" Inherits="Prepaid.GlobalParam" %>
