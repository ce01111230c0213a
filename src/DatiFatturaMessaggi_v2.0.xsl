<?xml version="1.0" encoding="utf-8"?>
<!-- Shows a receipt of the exchange system (Ricevuta: NomeFile, IdentificativoSdI, DataOraRicezione, Esito, Motivo) as an HTML page. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" />
  <xsl:template match="/*">
    <html>
      <head><title>Ricevuta <xsl:value-of select="IdentificativoSdI" /></title></head>
      <body style="font-family: sans-serif">
        <h2>Ricevuta</h2>
        <table border="1" cellpadding="4" style="border-collapse: collapse">
          <xsl:for-each select="*">
            <tr><th align="left"><xsl:value-of select="local-name()" /></th><td><xsl:value-of select="." /></td></tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
