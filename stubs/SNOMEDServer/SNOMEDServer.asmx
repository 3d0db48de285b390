<%-- Stand-in for the SNOMED terminology server's web service: the class is in bin/SNOMEDServer.dll. --%>
<%@ WebService Language="C#" Class="SNOMEDServer.SNOMEDServerService" %>
