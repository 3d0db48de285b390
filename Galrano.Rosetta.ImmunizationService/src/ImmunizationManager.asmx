<%@ WebService Language="C#" Class="Galrano.Rosetta.ImmunizationService.ImmunizationManager" %>
