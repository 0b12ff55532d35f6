<?xml version="1.0" encoding="utf-8"?>
<!-- Turns a RIF document (1.1) into the SESSION document that the RIF import reads: the
     requirements (SPEC-OBJECTS: class from their SPEC-TYPE's LONG-NAME, attributes named by their
     definitions' LONG-NAMEs, the object's IDENTIFIER as CSE_RIF_PRIMARY_KEY), the hierarchical
     links (SPEC-HIERARCHY: each child under its parent) and the logical links (SPEC-RELATIONS). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
    xmlns:rif="http://automotive-his.de/200706/rif" exclude-result-prefixes="rif">
  <xsl:output method="xml" indent="yes" encoding="utf-8"/>

  <xsl:key name="type" match="rif:SPEC-TYPE" use="rif:IDENTIFIER"/>
  <xsl:key name="definition" match="rif:SPEC-ATTRIBUTES/*" use="rif:IDENTIFIER"/>

  <xsl:template match="/rif:RIF">
    <SESSION>
      <CLASSES>
        <REQUIREMENTS>
          <xsl:apply-templates select="rif:SPEC-OBJECTS/rif:SPEC-OBJECT"/>
        </REQUIREMENTS>
      </CLASSES>
      <HIERARCHICAL_LINKS>
        <REQUIREMENTS_TREE>
          <xsl:apply-templates select=".//rif:SPEC-HIERARCHY[parent::rif:CHILDREN/parent::rif:SPEC-HIERARCHY]"/>
        </REQUIREMENTS_TREE>
      </HIERARCHICAL_LINKS>
      <GENERAL_LINKS>
        <REQ_REQ_RELATION>
          <xsl:apply-templates select="rif:SPEC-RELATIONS/rif:SPEC-RELATION"/>
        </REQ_REQ_RELATION>
      </GENERAL_LINKS>
    </SESSION>
  </xsl:template>

  <xsl:template match="rif:SPEC-OBJECT">
    <REQUIREMENT_OBJECT Id="{rif:IDENTIFIER}" Name="{key('type', rif:TYPE/rif:SPEC-TYPE-REF)/rif:LONG-NAME}">
      <ATTRIBUTE Name="CSE_RIF_PRIMARY_KEY"><xsl:value-of select="rif:IDENTIFIER"/></ATTRIBUTE>
      <xsl:for-each select="rif:VALUES/*">
        <xsl:variable name="name" select="key('definition', rif:DEFINITION/*)/rif:LONG-NAME"/>
        <xsl:if test="$name != 'CSE_RIF_PRIMARY_KEY'">
          <ATTRIBUTE Name="{$name}"><xsl:value-of select="rif:THE-VALUE"/></ATTRIBUTE>
        </xsl:if>
      </xsl:for-each>
    </REQUIREMENT_OBJECT>
  </xsl:template>

  <xsl:template match="rif:SPEC-HIERARCHY">
    <H_LINK Id="{rif:IDENTIFIER}" Name="Requirements Tree"
        ParentId="{../../rif:OBJECT/rif:SPEC-OBJECT-REF}" ChildId="{rif:OBJECT/rif:SPEC-OBJECT-REF}"/>
  </xsl:template>

  <xsl:template match="rif:SPEC-RELATION">
    <L_LINK Id="{rif:IDENTIFIER}" Name="Requirements Requirements Relati"
        Id1="{rif:SOURCE/rif:SPEC-OBJECT-REF}" Id2="{rif:TARGET/rif:SPEC-OBJECT-REF}"/>
  </xsl:template>
</xsl:stylesheet>
