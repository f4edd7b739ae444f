<?xml version="1.0" encoding="utf-8"?>
<!-- The transfer document of a move to another department (the operation OID). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:import href="dokument.xsl" />
<xsl:variable name="tytul">Dowód przesunięcia do działu</xsl:variable>
<xsl:template name="tresc">
<xsl:for-each select="NewDataSet/Table1">
<table class="GRID">
<tr><td>Z</td><td><xsl:value-of select="char_przed" /></td></tr>
<tr><td>Do</td><td><xsl:value-of select="char_po" /></td></tr>
<tr><td>Data</td><td><xsl:value-of select="data" /></td></tr>
<tr><td>Wprowadził</td><td><xsl:value-of select="uzytkownik" /></td></tr>
</table>
</xsl:for-each>
</xsl:template>
</xsl:stylesheet>
