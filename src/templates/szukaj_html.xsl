<?xml version="1.0" encoding="utf-8"?>
<!-- Search results: the found assets, each linking to its details. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:output method="html" encoding="utf-8" />
<xsl:template match="/">
<html><head><title>Wyniki wyszukiwania</title><link rel="stylesheet" href="site.css" /></head>
<body>
<p>Znaleziono: <xsl:value-of select="count(NewDataSet/Table)" /></p>
<xsl:call-template name="tabela"><xsl:with-param name="linki" select="true()" /></xsl:call-template>
</body></html>
</xsl:template>
<xsl:template name="tabela">
<xsl:param name="linki" select="false()" />
<table class="GRID" border="1">
<tr><th>Numer</th><th>Nazwa</th><th>Rodzaj</th><th>Kategoria</th><th>Dział</th><th>Lokal</th><th>Wartość aktualna</th><th>Stan</th></tr>
<xsl:for-each select="NewDataSet/Table">
<tr>
<td><xsl:value-of select="numer" /></td>
<td><xsl:choose>
<xsl:when test="$linki"><a href="details.aspx?ID={ID_sr}" target="_blank"><xsl:value-of select="nazwa" /></a></xsl:when>
<xsl:otherwise><xsl:value-of select="nazwa" /></xsl:otherwise>
</xsl:choose></td>
<td><xsl:value-of select="rodzaj_nazwa" /></td>
<td><xsl:value-of select="kateg_nazwa" /></td>
<td><xsl:value-of select="dzial_nazwa" /></td>
<td><xsl:value-of select="lokal_nazwa" /></td>
<td><xsl:value-of select="wart_akt" /></td>
<td><xsl:value-of select="stan" /></td>
</tr>
</xsl:for-each>
</table>
</xsl:template>
</xsl:stylesheet>
