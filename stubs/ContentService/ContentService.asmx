<%-- Stands in for the ContentService server, which is not part of this project. --%>
<%@ WebService Class="ContentService.ContentService" %>
