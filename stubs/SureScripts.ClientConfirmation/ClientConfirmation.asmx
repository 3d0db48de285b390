<%-- Stand-in for the e-prescribing network's site confirmation service: the class is in bin/SureScripts.ClientConfirmation.dll. --%>
<%@ WebService Language="C#" Class="SureScripts.ClientConfirmation.ClientConfirmationService" %>
