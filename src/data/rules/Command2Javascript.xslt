<?xml version="1.0" encoding="utf-8"?>
<!--
  The script that runs the commands of a parameter (its bi:command children, in their order):
    executeCommandSequence([
      {"command": "SET_ITEM_VISIBILITY", "TARGET_ITEM_REF": "TABLE_1", "VISIBLE": "false"},
      {"command": "OPEN_URL", "URL": "http://example.org/help"}
    ]);
  Each element below a command is a member named by its @name (else its own name): its @value as a
  string, or, when it has elements of its own, an object of its @value, its @type (not that of a
  bi:param) and those elements.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:bi="http://xml.sap.com/2005/01/bi/wad/bisp">
  <xsl:output method="text" />
  <xsl:template match="/*">
    <xsl:text>executeCommandSequence([</xsl:text>
    <xsl:for-each select="bi:command">
      <xsl:if test="position() &gt; 1">,</xsl:if>
      <xsl:text>&#10;  {"command": </xsl:text>
      <xsl:call-template name="string"><xsl:with-param name="text" select="@type" /></xsl:call-template>
      <xsl:for-each select="*">
        <xsl:text>, </xsl:text>
        <xsl:apply-templates select="." />
      </xsl:for-each>
      <xsl:text>}</xsl:text>
    </xsl:for-each>
    <xsl:text>&#10;]);&#10;</xsl:text>
  </xsl:template>
  <xsl:template match="*">
    <xsl:variable name="key">
      <xsl:choose>
        <xsl:when test="@name"><xsl:value-of select="@name" /></xsl:when>
        <xsl:otherwise><xsl:value-of select="local-name()" /></xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <xsl:call-template name="string"><xsl:with-param name="text" select="$key" /></xsl:call-template>
    <xsl:text>: </xsl:text>
    <xsl:choose>
      <xsl:when test="*">
        <xsl:text>{</xsl:text>
        <xsl:for-each select="@value | @type[not(parent::bi:param)] | *">
          <xsl:if test="position() &gt; 1">, </xsl:if>
          <xsl:apply-templates select="." />
        </xsl:for-each>
        <xsl:text>}</xsl:text>
      </xsl:when>
      <xsl:otherwise>
        <xsl:call-template name="string"><xsl:with-param name="text" select="@value" /></xsl:call-template>
      </xsl:otherwise>
    </xsl:choose>
  </xsl:template>
  <xsl:template match="@*">
    <xsl:call-template name="string"><xsl:with-param name="text" select="name()" /></xsl:call-template>
    <xsl:text>: </xsl:text>
    <xsl:call-template name="string"><xsl:with-param name="text" select="." /></xsl:call-template>
  </xsl:template>
  <!-- A script string: in double quotes, each backslash and double quote escaped by a backslash. -->
  <xsl:template name="string">
    <xsl:param name="text" />
    <xsl:text>"</xsl:text>
    <xsl:call-template name="escape"><xsl:with-param name="text" select="$text" /></xsl:call-template>
    <xsl:text>"</xsl:text>
  </xsl:template>
  <xsl:template name="escape">
    <xsl:param name="text" />
    <xsl:variable name="c" select="substring(translate($text, translate($text, '\&quot;', ''), ''), 1, 1)" />
    <xsl:choose>
      <xsl:when test="$c">
        <xsl:value-of select="substring-before($text, $c)" />
        <xsl:value-of select="concat('\', $c)" />
        <xsl:call-template name="escape"><xsl:with-param name="text" select="substring-after($text, $c)" /></xsl:call-template>
      </xsl:when>
      <xsl:otherwise><xsl:value-of select="$text" /></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
