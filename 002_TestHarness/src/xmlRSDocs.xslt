<?xml version="1.0" encoding="utf-8"?>
<!--
  The default RDLDoc transform: from an RDL or RDLC of any version to the documentation rows that
  DataSet1 reads. Elements are matched by local name, so every RDL namespace is read alike.
  Every row holds all eight columns, in DataSet1's order, since the compact database's insert
  fills one placeholder per column.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://tempuri.org/DataSet1.xsd">
  <xsl:output method="xml" indent="yes" />

  <!-- Report items: the named elements whose parent is ReportItems or CellContents. -->
  <xsl:variable name="items" select="//*[@Name][parent::*[local-name() = 'ReportItems' or local-name() = 'CellContents']]" />
  <xsl:key name="item" match="*[@Name][parent::*[local-name() = 'ReportItems' or local-name() = 'CellContents']]" use="@Name" />

  <!-- The documenter, its custom properties, its prefix (RSdoc. when it names none) and its notes. -->
  <xsl:variable name="documenter" select="(//*[local-name() = 'CustomReportItem'][*[local-name() = 'Type'] = 'RDLDocumenter'])[1]" />
  <xsl:variable name="properties" select="$documenter/*[local-name() = 'CustomProperties']/*[local-name() = 'CustomProperty']" />
  <xsl:variable name="prefixValue" select="string($properties[*[local-name() = 'Name'] = 'CustomPropertyNamePrefix']/*[local-name() = 'Value'])" />
  <xsl:variable name="prefix">
    <xsl:choose>
      <xsl:when test="$prefixValue != ''"><xsl:value-of select="$prefixValue" /></xsl:when>
      <xsl:otherwise>RSdoc.</xsl:otherwise>
    </xsl:choose>
  </xsl:variable>
  <xsl:variable name="notes" select="$properties[starts-with(*[local-name() = 'Name'], $prefix) and *[local-name() = 'Name'] != concat($prefix, 'verbose')]" />
  <!-- The items checked for detail, as |Table1||Chart2|. -->
  <xsl:variable name="verbose" select="string($properties[*[local-name() = 'Name'] = concat($prefix, 'verbose')]/*[local-name() = 'Value'])" />

  <xsl:template match="/">
    <DataSet1>
      <xsl:call-template name="row">
        <xsl:with-param name="category" select="'Report'" />
        <xsl:with-param name="tag" select="'*Report'" />
        <xsl:with-param name="value" select="$notes[*[local-name() = 'Name'] = concat($prefix, '*Report')]/*[local-name() = 'Value']" />
        <xsl:with-param name="type" select="'Report'" />
      </xsl:call-template>
      <xsl:for-each select="$items">
        <xsl:call-template name="row">
          <xsl:with-param name="category" select="'Layout'" />
          <xsl:with-param name="tag" select="@Name" />
          <xsl:with-param name="value" select="$notes[*[local-name() = 'Name'] = concat($prefix, current()/@Name)]/*[local-name() = 'Value']" />
          <xsl:with-param name="item" select="." />
        </xsl:call-template>
      </xsl:for-each>
      <xsl:for-each select="$notes">
        <xsl:variable name="name" select="substring(*[local-name() = 'Name'], string-length($prefix) + 1)" />
        <xsl:if test="$name != '*Report' and not(key('item', $name))">
          <xsl:call-template name="row">
            <xsl:with-param name="category" select="'Custom'" />
            <xsl:with-param name="tag" select="$name" />
            <xsl:with-param name="value" select="*[local-name() = 'Value']" />
          </xsl:call-template>
        </xsl:if>
      </xsl:for-each>
      <xsl:for-each select="$items[contains($verbose, concat('|', @Name, '|'))]">
        <xsl:variable name="item" select="." />
        <xsl:for-each select="*[not(*) and text()]">
          <xsl:call-template name="row">
            <xsl:with-param name="category" select="'Verbose'" />
            <xsl:with-param name="tag" select="local-name()" />
            <xsl:with-param name="parent" select="$item/@Name" />
            <xsl:with-param name="value" select="." />
            <xsl:with-param name="item" select="$item" />
          </xsl:call-template>
        </xsl:for-each>
      </xsl:for-each>
    </DataSet1>
  </xsl:template>

  <!-- One row. An item gives the layout columns: its element name and Name, and those of the
       nearest enclosing report item, else of the enclosing Body, PageHeader or PageFooter. -->
  <xsl:template name="row">
    <xsl:param name="category" />
    <xsl:param name="tag" />
    <xsl:param name="parent" select="$documenter/@Name" />
    <xsl:param name="value" />
    <xsl:param name="item" select="/.." />
    <xsl:param name="type" select="local-name($item)" />
    <xsl:variable name="container" select="($item/ancestor::*[@Name][parent::*[local-name() = 'ReportItems' or local-name() = 'CellContents']] | $item/ancestor::*[local-name() = 'Body' or local-name() = 'PageHeader' or local-name() = 'PageFooter'])[last()]" />
    <RDLDocPrimary>
      <DocTag><xsl:value-of select="$tag" /></DocTag>
      <DocParentTag><xsl:value-of select="$parent" /></DocParentTag>
      <Value><xsl:value-of select="$value" /></Value>
      <RDLLayoutType><xsl:value-of select="$type" /></RDLLayoutType>
      <RDLLayoutName><xsl:value-of select="$item/@Name" /></RDLLayoutName>
      <RDLLayoutParentTag><xsl:value-of select="local-name($container)" /></RDLLayoutParentTag>
      <RDLLayoutParentName><xsl:value-of select="$container/@Name" /></RDLLayoutParentName>
      <RDLCategory><xsl:value-of select="$category" /></RDLCategory>
    </RDLDocPrimary>
  </xsl:template>
</xsl:stylesheet>
