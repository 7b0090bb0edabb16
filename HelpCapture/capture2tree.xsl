<?xml version="1.0" encoding="utf-8"?>
<!--
  Second pass: turns the cleaned capture XML into the tree that Capture Viewer and
  tree2htmltree.xsl read: a Tree of nested Node elements whose Text is what the user sees.
  Each accessible object's extra texts sit between the "begin extra nodes" and "end extra nodes"
  comments, which the Options dialog reads and rewrites (keep this file's CRLF line ends: the
  dialog finds the block's indent by splitting on CRLF). {@Attr} in Text is the object's attribute.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" encoding="utf-8" indent="yes"/>

  <xsl:template match="/">
    <Tree>
      <xsl:apply-templates select="Capture/IMG"/>
      <xsl:apply-templates select="Capture/AO"/>
    </Tree>
  </xsl:template>

  <!-- The picture: its alt text, else its file name. -->
  <xsl:template match="IMG">
    <Node>
      <xsl:attribute name="Text">
        <xsl:choose>
          <xsl:when test="string(@alt)"><xsl:value-of select="@alt"/></xsl:when>
          <xsl:otherwise>
            <xsl:call-template name="FileName">
              <xsl:with-param name="path" select="@src"/>
            </xsl:call-template>
          </xsl:otherwise>
        </xsl:choose>
      </xsl:attribute>
      <xsl:attribute name="Nodetype">Image</xsl:attribute>
      <xsl:attribute name="Src"><xsl:value-of select="@src"/></xsl:attribute>
      <xsl:attribute name="Include">true</xsl:attribute>
    </Node>
  </xsl:template>

  <!-- An accessible object: its name, else its role text; extra texts first, then its children. -->
  <xsl:template match="AO">
    <Node>
      <xsl:attribute name="Text">
        <xsl:choose>
          <xsl:when test="string(@Name)"><xsl:value-of select="@Name"/></xsl:when>
          <xsl:otherwise><xsl:value-of select="@RoleText"/></xsl:otherwise>
        </xsl:choose>
      </xsl:attribute>
      <xsl:attribute name="Nodetype">Object</xsl:attribute>
      <xsl:attribute name="Include">true</xsl:attribute>
      <!--begin extra nodes -->
      <xsl:if test="string(@Description)">
      <Node Text="{@Description}" Nodetype="Description" Include="true"/>
      </xsl:if>
      <xsl:if test="string(@KeyboardShortcut)">
      <Node Text="Press {@KeyboardShortcut}" Nodetype="KeyboardShortcut" Include="true"/>
      </xsl:if>
      <xsl:if test="string(@Value)">
      <Node Text="Value: {@Value}" Nodetype="Value" Include="true"/>
      </xsl:if>
      <xsl:if test="string(@DefaultAction)">
      <Node Text="Action: {@DefaultAction}" Nodetype="DefaultAction" Include="false"/>
      </xsl:if>
      <!--end extra nodes -->
      <xsl:apply-templates select="AO"/>
    </Node>
  </xsl:template>

  <!-- The part of a path after its last \ or /. -->
  <xsl:template name="FileName">
    <xsl:param name="path"/>
    <xsl:choose>
      <xsl:when test="contains($path, '\')">
        <xsl:call-template name="FileName">
          <xsl:with-param name="path" select="substring-after($path, '\')"/>
        </xsl:call-template>
      </xsl:when>
      <xsl:when test="contains($path, '/')">
        <xsl:call-template name="FileName">
          <xsl:with-param name="path" select="substring-after($path, '/')"/>
        </xsl:call-template>
      </xsl:when>
      <xsl:otherwise><xsl:value-of select="$path"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
