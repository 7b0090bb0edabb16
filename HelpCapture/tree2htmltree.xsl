<?xml version="1.0" encoding="utf-8"?>
<!--
  Renders the tree (capture2tree.xsl's output) for the [tree] bookmark of the HTML template: the
  picture, then the texts of the included nodes as nested lists. A node whose Include is "false"
  (any case) is left out with everything inside it.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>

  <xsl:variable name="Upper" select="'FALSE'"/>
  <xsl:variable name="Lower" select="'false'"/>

  <xsl:template match="/">
    <div class="capture">
      <xsl:apply-templates select="Tree/Node[@Nodetype = 'Image']"/>
      <xsl:call-template name="List">
        <xsl:with-param name="nodes" select="Tree/Node[not(@Nodetype = 'Image')]"/>
      </xsl:call-template>
    </div>
  </xsl:template>

  <!-- The included nodes of a set as one list; nothing when none is included. -->
  <xsl:template name="List">
    <xsl:param name="nodes"/>
    <xsl:variable name="shown" select="$nodes[not(translate(@Include, $Upper, $Lower) = 'false')]"/>
    <xsl:if test="$shown">
      <ul>
        <xsl:apply-templates select="$shown"/>
      </ul>
    </xsl:if>
  </xsl:template>

  <xsl:template match="Node[@Nodetype = 'Image']">
    <xsl:if test="not(translate(@Include, $Upper, $Lower) = 'false')">
      <p><img src="{@Src}"/></p>
    </xsl:if>
  </xsl:template>

  <xsl:template match="Node">
    <li>
      <xsl:value-of select="@Text"/>
      <xsl:call-template name="List">
        <xsl:with-param name="nodes" select="Node"/>
      </xsl:call-template>
    </li>
  </xsl:template>
</xsl:stylesheet>
