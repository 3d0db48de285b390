<%-- Stand-in for the e-prescribing network's message service: the class is in bin/SureScripts.WebService.dll. --%>
<%@ WebService Language="C#" Class="SureScripts.WebService.SureScriptsWebServicev4" %>
