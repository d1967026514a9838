<?xml version="1.0" encoding="utf-8"?>
<!-- Shows an e-Defter berat (the signed certificate of a journal or ledger, XBRL-GL) as HTML: the
     context (VKN, berat UUID, book hash), the document and entity information and the signatures' certificate and time fields. Elements are
     matched by local name, so any prefix or namespace version is read. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes" />

  <xsl:template match="/">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
        <title>Berat</title>
        <style>body{font-family:Arial;font-size:12px} table{border-collapse:collapse;margin-bottom:12px} td,th{border:1px solid #999;padding:2px 4px} th{background:#ddd}</style>
      </head>
      <body>
        <h2>Berat</h2>
        <xsl:apply-templates select="//*[local-name()='context'] | //*[local-name()='documentInfo'] | //*[local-name()='entityInformation']" />
        <xsl:for-each select="//*[local-name()='Signature']">
          <table>
            <tr><th colspan="2">İmza</th></tr>
            <xsl:for-each select=".//*[local-name()='X509SubjectName' or local-name()='X509IssuerName' or local-name()='X509SerialNumber' or local-name()='SigningTime' or local-name()='DigestValue']">
              <tr><td><xsl:value-of select="local-name()" /></td><td><xsl:value-of select="." /></td></tr>
            </xsl:for-each>
          </table>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>

  <!-- The leaf fields of a document or entity block, one row each. -->
  <xsl:template match="*">
    <table>
      <tr><th colspan="2"><xsl:value-of select="local-name()" /></th></tr>
      <xsl:for-each select=".//*[not(*)]">
        <tr><td><xsl:value-of select="local-name()" /></td><td><xsl:value-of select="." /></td></tr>
      </xsl:for-each>
    </table>
  </xsl:template>

</xsl:stylesheet>
