<?xml version="1.0" encoding="utf-8"?>
<!--
  The compact form of generic template XML, for display: an element with a @type that the tag
  list (the metadata, parameter TAGLISTFILE) knows becomes an element named by its type
  (bi:command type="OPEN_URL" -> bi:OPEN_URL), a bi:param that it knows one named by its name
  (bi:param name="URL" value="..." -> bi:URL value="..."). Everything else is copied.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:bi="http://xml.sap.com/2005/01/bi/wad/bisp">
  <xsl:param name="TAGLISTFILE" />
  <xsl:template match="*">
    <xsl:choose>
      <xsl:when test="@type and $TAGLISTFILE//mitem[@name = current()/@type]">
        <xsl:element name="bi:{@type}" namespace="http://xml.sap.com/2005/01/bi/wad/bisp">
          <xsl:apply-templates select="@*[name() != 'type'] | node()" />
        </xsl:element>
      </xsl:when>
      <xsl:when test="self::bi:param and $TAGLISTFILE//param[@name = current()/@name]">
        <xsl:element name="bi:{@name}" namespace="http://xml.sap.com/2005/01/bi/wad/bisp">
          <xsl:apply-templates select="@*[name() != 'name' and name() != 'type'] | node()" />
        </xsl:element>
      </xsl:when>
      <xsl:otherwise>
        <xsl:copy>
          <xsl:apply-templates select="@* | node()" />
        </xsl:copy>
      </xsl:otherwise>
    </xsl:choose>
  </xsl:template>
  <xsl:template match="@* | text() | comment()">
    <xsl:copy />
  </xsl:template>
</xsl:stylesheet>
