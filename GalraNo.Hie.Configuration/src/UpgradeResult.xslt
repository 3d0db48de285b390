<?xml version="1.0" encoding="utf-8"?>
<!-- The upgrade report: the result's status and versions, and one table row per activity. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" indent="yes" />
  <xsl:template match="/UpgradeResult">
    <html>
      <head><title>Upgrade Report</title></head>
      <body>
        <h1>Upgrade Report</h1>
        <p>Status: <xsl:value-of select="Status" />; upgraded to <xsl:value-of select="UpgradedToCodeBase" /> version <xsl:value-of select="UpgradedToVersion" />;
           started <xsl:value-of select="DateStarted" />, ended <xsl:value-of select="DateEnded" />.</p>
        <table border="1">
          <tr><th>Result</th><th>Code base</th><th>Version</th><th>Started</th><th>Ended</th><th>Description</th></tr>
          <xsl:for-each select="UpgradeActivities/UpgradeActivity">
            <tr>
              <td><xsl:value-of select="ActivityIndicator" /></td>
              <td><xsl:value-of select="UpgradeCodeBaseVersion" /></td>
              <td><xsl:value-of select="UpgradeVersion" /></td>
              <td><xsl:value-of select="DateStarted" /></td>
              <td><xsl:value-of select="DateEnded" /></td>
              <td><xsl:value-of select="Description" /></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
