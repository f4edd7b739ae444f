<?xml version="1.0" encoding="utf-8"?>
<!-- The receipt of an asset. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:import href="dokument.xsl" />
<xsl:variable name="tytul">Dowód przyjęcia środka</xsl:variable>
<xsl:template name="tresc">
<xsl:for-each select="NewDataSet/Table1[typ_oper='przyjecie']">
<p>Przyjęto <xsl:value-of select="data" />, wprowadził: <xsl:value-of select="uzytkownik" /></p>
</xsl:for-each>
</xsl:template>
</xsl:stylesheet>
