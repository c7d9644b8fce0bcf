<?xml version="1.0" encoding="utf-8"?>
<!-- The code-behind ExportToASPNetCO writes for one form (<name>.aspx.vb): applied to a form
     element of the forms file (beltevan/forms/form), with no parameters. It declares the page
     class, named after the form, with one member per field: the inputs of the page ASPX.xslt
     writes. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="text" />

  <xsl:template match="form">
    <xsl:text>Public Class </xsl:text>
    <xsl:value-of select="@name" />
    <xsl:text>&#10;    Inherits System.Web.UI.Page&#10;&#10;</xsl:text>
    <xsl:for-each select="field[not(@logically_deleted = '1')]">
      <xsl:text>    Protected WithEvents </xsl:text>
      <xsl:value-of select="@name" />
      <xsl:text> As System.Web.UI.HtmlControls.HtmlInputText&#10;</xsl:text>
    </xsl:for-each>
    <xsl:text>&#10;End Class&#10;</xsl:text>
  </xsl:template>
</xsl:stylesheet>
