<?xml version="1.0" encoding="utf-8"?>
<!-- A person list as a chart: each person an icon, each Knows a link. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:template match="/People">
    <Chart>
      <ChartItemCollection>
        <xsl:for-each select="Person">
          <ChartItem Label="{@Name}">
            <End X="{position() * 100}" Y="100"><Entity EntityId="{@Name}" Identity="{@Name}"><Icon /></Entity></End>
          </ChartItem>
        </xsl:for-each>
        <xsl:for-each select="Person[@Knows]">
          <ChartItem Label="knows"><Link End1Id="{@Name}" End2Id="{@Knows}" /></ChartItem>
        </xsl:for-each>
      </ChartItemCollection>
    </Chart>
  </xsl:template>
</xsl:stylesheet>
