<%@ Application Inherits="RalmeVan.WebApiApplication" %>
