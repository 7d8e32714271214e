<?xml version="1.0" encoding="utf-8"?>
<!-- A grid written by DataTable.WriteXml (root DocumentElement, one element per row named after the
     table, one child per column) as an HTML table with a header row of column names. XSLT 1.0. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>

  <xsl:template match="/">
    <xsl:variable name="colonne" select="/*/*[1]/*"/>
    <html>
      <head>
        <title><xsl:value-of select="local-name(/*/*[1])"/></title>
        <style type="text/css">
          body { font-family: Arial, sans-serif; font-size: 8pt; margin: 10px; }
          h1 { font-size: 11pt; }
          table { border-collapse: collapse; }
          th { background-color: #dde4ee; text-align: left; }
          th, td { border: 1px solid #999999; padding: 2px 4px; vertical-align: top; }
        </style>
      </head>
      <body>
        <h1><xsl:value-of select="local-name(/*/*[1])"/> (<xsl:value-of select="count(/*/*)"/>)</h1>
        <table>
          <tr>
            <xsl:for-each select="$colonne"><th><xsl:value-of select="local-name()"/></th></xsl:for-each>
          </tr>
          <xsl:for-each select="/*/*">
            <xsl:variable name="riga" select="."/>
            <tr>
              <xsl:for-each select="$colonne">
                <xsl:variable name="nome" select="local-name()"/>
                <td><xsl:value-of select="$riga/*[local-name() = $nome]"/></td>
              </xsl:for-each>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>

</xsl:stylesheet>
