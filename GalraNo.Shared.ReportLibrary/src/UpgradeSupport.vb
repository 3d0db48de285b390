Option Strict Off
Option Explicit On
''' <summary>
''' Creates a single module-level TLIApplication. ZENREROXmlSerializer creates its own instance instead
''' of using this one.
''' </summary>
Module UpgradeSupport
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Default instance of the class TLI.TLIApplication.
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Friend TLITLIApplication_definst As New TLI.TLIApplication

End Module
