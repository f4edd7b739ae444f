<?xml version="1.0" encoding="utf-8"?>
<!-- The inventory sheet: the assets to count, with columns to tick and sign. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:output method="html" encoding="utf-8" />
<xsl:template match="/">
<html><head><title>Arkusz spisu z natury</title><link rel="stylesheet" href="site.css" /></head>
<body onload="window.print()">
<h3>Arkusz spisu z natury</h3>
<table class="GRID">
<tr><th>Lp.</th><th>Numer</th><th>Nazwa</th><th>Rodzaj</th><th>Kategoria</th><th>Lokal</th><th>Dział</th><th>Jest</th><th>Brak</th><th>Uwagi</th></tr>
<xsl:for-each select="NewDataSet/Table">
<tr>
<td><xsl:value-of select="position()" /></td>
<td><xsl:value-of select="numer" /></td>
<td><xsl:value-of select="nazwa" /></td>
<td><xsl:value-of select="rodzaj_nazwa" /></td>
<td><xsl:value-of select="kateg_nazwa" /></td>
<td><xsl:value-of select="lokal_nazwa" /></td>
<td><xsl:value-of select="dzial_nazwa" /></td>
<td>&#9633;</td><td>&#9633;</td><td></td>
</tr>
</xsl:for-each>
</table>
<p>Pozycji: <xsl:value-of select="count(NewDataSet/Table)" /></p>
<p><br />.............................. spisujący &#160;&#160;&#160;&#160; .............................. osoba odpowiedzialna</p>
</body></html>
</xsl:template>
</xsl:stylesheet>
