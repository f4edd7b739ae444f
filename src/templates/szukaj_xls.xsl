<?xml version="1.0" encoding="utf-8"?>
<!-- Search results as a sheet that Excel opens: the HTML results' table, without links. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:import href="szukaj_html.xsl" />
<xsl:output method="html" encoding="utf-8" />
<xsl:template match="/">
<html><head><meta http-equiv="Content-Type" content="application/vnd.ms-excel; charset=utf-8" /></head>
<body><xsl:call-template name="tabela" /></body></html>
</xsl:template>
</xsl:stylesheet>
