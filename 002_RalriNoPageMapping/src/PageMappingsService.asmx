<%@ WebService Class="RalriNo.PageMapping.PageMappingsService" %>
