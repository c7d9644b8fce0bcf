<?xml version="1.0" encoding="utf-8"?>
<!-- The ASP.Net page ExportToASPNetCO writes for one form (<name>.aspx): applied to a form element
     of the forms file (beltevan/forms/form), with no parameters. The page shows the form's text
     items and one input per field, each placed at its row (y) and column (x), styled by
     HPForms.css; the inputs are the members its code-behind (ASPCodeBehind.xslt) declares. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" indent="yes" />

  <xsl:template match="form">
    <xsl:text disable-output-escaping="yes">&lt;%@ Page Language="VB" AutoEventWireup="false" Src="</xsl:text>
    <xsl:value-of select="@name" />
    <xsl:text disable-output-escaping="yes">.aspx.vb" Inherits="</xsl:text>
    <xsl:value-of select="@name" />
    <xsl:text disable-output-escaping="yes">" %&gt;&#10;</xsl:text>
    <html>
      <head>
        <title><xsl:value-of select="@name" /></title>
        <link rel="stylesheet" type="text/css" href="HPForms.css" />
        <xsl:comment>[if IE]&gt;&lt;link rel="stylesheet" type="text/css" href="ieHPForms.css" /&gt;&lt;![endif]</xsl:comment>
      </head>
      <body>
        <form id="{@name}" method="post" runat="server">
          <div class="hpform" style="height:{@height * 1.5}em">
            <xsl:apply-templates select="text | field[not(@logically_deleted = '1')]" />
          </div>
        </form>
      </body>
    </html>
  </xsl:template>

  <xsl:template match="text">
    <span class="hptext" style="top:{@y * 1.5}em;left:{@x}ch"><xsl:value-of select="@text" /></span>
  </xsl:template>

  <xsl:template match="field">
    <input type="text" id="{@name}" runat="server" class="hpfield" maxlength="{@length}" style="top:{@y * 1.5}em;left:{@x}ch;width:{@length}ch" />
  </xsl:template>
</xsl:stylesheet>
