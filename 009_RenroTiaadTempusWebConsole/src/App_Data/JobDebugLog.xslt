<?xml version="1.0" encoding="utf-8"?>
<!-- A task's debug log as a page: each entry of the log is a line with its attributes and text, nested entries
     indented under theirs. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" indent="yes" />
  <xsl:template match="/">
    <html>
      <head><title>Debug Log</title></head>
      <body><xsl:apply-templates select="*" /></body>
    </html>
  </xsl:template>
  <xsl:template match="*">
    <div style="margin-left: 1em">
      <b><xsl:value-of select="name()" /></b>
      <xsl:for-each select="@*"><xsl:value-of select="concat(' ', name(), '=', .)" /></xsl:for-each>
      <xsl:if test="normalize-space(text())"><xsl:value-of select="concat(': ', text())" /></xsl:if>
      <xsl:apply-templates select="*" />
    </div>
  </xsl:template>
</xsl:stylesheet>
