<?xml version="1.0" encoding="utf-8"?>
<!-- Shows an e-Defter book report (defter raporu, the signed summary of a book, XBRL-GL) as HTML: the
     context, the document and entity information, the trial balance lines and the signatures' certificate and time fields. Elements are
     matched by local name, so any prefix or namespace version is read. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes" />

  <xsl:template match="/">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
        <title>Defter Raporu</title>
        <style>body{font-family:Arial;font-size:12px} table{border-collapse:collapse;margin-bottom:12px} td,th{border:1px solid #999;padding:2px 4px} th{background:#ddd} .n{text-align:right}</style>
      </head>
      <body>
        <h2>Defter Raporu</h2>
        <xsl:apply-templates select="//*[local-name()='context'] | //*[local-name()='documentInfo'] | //*[local-name()='entityInformation']" />
        <table>
          <tr><th>Hesap</th><th>Hesap Adı</th><th>Borç</th><th>Alacak</th></tr>
          <xsl:for-each select="//*[local-name()='entryDetail']">
            <xsl:variable name="debit" select="starts-with(translate(*[local-name()='debitCreditCode'], 'd', 'D'), 'D')" />
            <tr>
              <td><xsl:value-of select="*[local-name()='account']/*[local-name()='accountMainID']" /></td>
              <td><xsl:value-of select="*[local-name()='account']/*[local-name()='accountMainDescription']" /></td>
              <td class="n"><xsl:if test="$debit"><xsl:value-of select="*[local-name()='amount']" /></xsl:if></td>
              <td class="n"><xsl:if test="not($debit)"><xsl:value-of select="*[local-name()='amount']" /></xsl:if></td>
            </tr>
          </xsl:for-each>
        </table>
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
