<%@ Application Language="C#" Inherits="CustomerPaging.Global" %>
