<?xml version="1.0" encoding="utf-8"?>
<!-- The parts shared by the asset documents: the page, the asset's data and the signatures.
     An importing document sets $tytul and the template "tresc". -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:output method="html" encoding="utf-8" />
<xsl:variable name="tytul" />
<xsl:template match="/">
<html><head><title><xsl:value-of select="$tytul" /></title><link rel="stylesheet" href="site.css" /></head>
<body onload="window.print()">
<h3><xsl:value-of select="$tytul" /></h3>
<xsl:for-each select="NewDataSet/Table">
<table class="GRID">
<tr><td>Nazwa</td><td><xsl:value-of select="nazwa" /></td></tr>
<tr><td>Numer inwentaryzacyjny</td><td><xsl:value-of select="numer" /></td></tr>
<tr><td>Rodzaj</td><td><xsl:value-of select="rodzaj_nazwa" /></td></tr>
<tr><td>Kategoria</td><td><xsl:value-of select="kateg_nazwa" /></td></tr>
<tr><td>Dział</td><td><xsl:value-of select="dzial_nazwa" /></td></tr>
<tr><td>Lokal</td><td><xsl:value-of select="lokal_nazwa" /></td></tr>
<tr><td>Data wprowadzenia</td><td><xsl:value-of select="substring(data_pocz, 1, 10)" /></td></tr>
<tr><td>Wartość początkowa</td><td><xsl:value-of select="wart_pocz" /></td></tr>
<tr><td>Wartość aktualna</td><td><xsl:value-of select="wart_akt" /></td></tr>
<tr><td>Faktura</td><td><xsl:value-of select="fakt_nr" />&#160;<xsl:value-of select="substring(fakt_dt, 1, 10)" /></td></tr>
<tr><td>Producent, numer seryjny</td><td><xsl:value-of select="producent" />&#160;<xsl:value-of select="serial_no" /></td></tr>
</table>
</xsl:for-each>
<xsl:call-template name="tresc" />
<p><br />.............................. wystawił &#160;&#160;&#160;&#160; .............................. zatwierdził</p>
</body></html>
</xsl:template>
<xsl:template name="tresc" />
</xsl:stylesheet>
