<?xml version="1.0" encoding="utf-8"?>
<!-- The child menu of a register page (Xml2): menubars/menus/items from OM_MainPage.FnGetChildMnuDetl.
     Each item posts link|AccessRights|ItemId|ScrId|MenuPath through HDNCommon and btnChildMnu;
     the page then calls FnOpenWindow with those parts. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" />
  <xsl:template match="/menubars">
    <div id="divChildMnu" class="childmenu">
      <xsl:for-each select="menus">
        <span class="childmenucaption"><xsl:value-of select="Caption" /></span>
        <xsl:apply-templates select="items" />
      </xsl:for-each>
    </div>
  </xsl:template>
  <xsl:template match="items">
    <input type="button" class="childmenuitem" value="{Caption}"
           data-item="{concat(link, '|', AccessRights, '|', ItemId, '|', ScrId, '|', MenuPath)}"
           onclick="fnSetVal('HDNCommon', this.getAttribute('data-item')); fnOnProcessStart(); fnEl('btnChildMnu').click();" />
    <xsl:apply-templates select="items" />
  </xsl:template>
</xsl:stylesheet>
