<?xml version="1.0" encoding="utf-8"?>
<!-- The transfer document of a move to another location: the department one's, retitled. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:import href="dzial.xsl" />
<xsl:variable name="tytul">Dowód przesunięcia do lokalu</xsl:variable>
</xsl:stylesheet>
