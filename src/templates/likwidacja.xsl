<?xml version="1.0" encoding="utf-8"?>
<!-- The closing document of an asset. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:import href="dokument.xsl" />
<xsl:variable name="tytul">Dowód zamknięcia (likwidacji) środka</xsl:variable>
<xsl:template name="tresc">
<xsl:for-each select="NewDataSet/Table1[typ_oper='likwidacja']">
<p>Zamknięto <xsl:value-of select="data" />: <xsl:value-of select="info" />, wprowadził: <xsl:value-of select="uzytkownik" /></p>
</xsl:for-each>
</xsl:template>
</xsl:stylesheet>
