<?xml version="1.0"?>
<!-- Gives the program's .config (or an empty one) unchanged, plus the Mono dllmap entries that send the product's
     calls to the Windows DLLs to the stand-ins of stubs/ (copied beside the assembly). Mono reads a dllmap from the
     .config of the assembly that makes the call; its System.Configuration passes over dllmap elements. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:template match="@*|node()">
    <xsl:copy><xsl:apply-templates select="@*|node()"/></xsl:copy>
  </xsl:template>
  <xsl:template match="/configuration">
    <xsl:copy>
      <xsl:apply-templates select="@*|node()"/>
      <dllmap dll="i:shell32" target="libshell32.so"/>
      <dllmap dll="i:shell32.dll" target="libshell32.so"/>
      <dllmap dll="i:kernel32" target="libkernel32.so"/>
      <dllmap dll="i:advapi32.dll" target="libadvapi32.so"/>
      <dllmap dll="i:user32.dll" target="libuser32.so"/>
    </xsl:copy>
  </xsl:template>
</xsl:stylesheet>
