<%-- Stand-in for the pharmacy direct message service: the class is in bin/SureScripts.WebService.dll. --%>
<%@ WebService Language="C#" Class="SureScripts.WebService.erxhandler" %>
