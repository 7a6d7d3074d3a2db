<?xml version="1.0" encoding="UTF-8"?>
<!-- Receipt (ricevuta) of a "dati fattura" file shown as a page: the file, its times, outcome and description. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="UTF-8" indent="yes" />
  <xsl:template match="/*">
    <html>
      <head><title>Ricevuta <xsl:value-of select="NomeFile" /></title></head>
      <body style="font-family: sans-serif">
        <h2>Ricevuta dati fattura</h2>
        <table border="1" cellpadding="4" style="border-collapse: collapse">
          <tr><th align="left">Identificativo file</th><td><xsl:value-of select="IdFile" /></td></tr>
          <tr><th align="left">Nome file</th><td><xsl:value-of select="NomeFile" /></td></tr>
          <tr><th align="left">Data e ora di ricezione</th><td><xsl:value-of select="DataOraRicezione" /></td></tr>
          <tr><th align="left">Data e ora di elaborazione</th><td><xsl:value-of select="DataOraElaborazione" /></td></tr>
          <tr><th align="left">Esito</th><td><b><xsl:value-of select="Esito" /></b></td></tr>
          <tr><th align="left">Descrizione</th><td><xsl:value-of select="Descrizione" /></td></tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
