<?xml version="1.0" encoding="utf-8"?>
<!--
  First pass over the raw capture XML (Screenshot.CaptureText, AccessibleObject.CreateXMLFragment):
  keeps the Capture element, its IMG and the nested AO elements with their attributes, and drops
  the window details (Window, Menu, MenuItem, ...) and the whitespace between elements.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" encoding="utf-8" indent="yes"/>
  <xsl:strip-space elements="*"/>

  <xsl:template match="Capture | IMG | AO">
    <xsl:copy>
      <xsl:copy-of select="@*"/>
      <xsl:apply-templates select="*"/>
    </xsl:copy>
  </xsl:template>

  <!-- Any other element is left out; accessible objects below it are kept. -->
  <xsl:template match="*">
    <xsl:apply-templates select="*"/>
  </xsl:template>
</xsl:stylesheet>
