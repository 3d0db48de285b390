<?xml version="1.0" encoding="utf-8"?>
<!-- The online statement (STATEMENTS handler): the statement file the practice sent, shown to the patient as an
     HTML page that lists each of its values under its name, in the order of the file. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>
  <xsl:template match="/">
    <html>
      <head><title>Statement</title></head>
      <body>
        <table>
          <xsl:for-each select="//*[not(*)]">
            <tr>
              <td><xsl:value-of select="local-name()"/></td>
              <td><xsl:value-of select="."/></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
