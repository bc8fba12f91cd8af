<?xml version="1.0" encoding="utf-8"?>
<!-- Maps an XML chart to the form "Analyst's Notebook 7 Transformed.xsd" checks: the chart as it
     is, each element and attribute copied. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:template match="@*|node()">
    <xsl:copy>
      <xsl:apply-templates select="@*|node()" />
    </xsl:copy>
  </xsl:template>
</xsl:stylesheet>
