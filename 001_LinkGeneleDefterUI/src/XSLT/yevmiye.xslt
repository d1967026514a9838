<?xml version="1.0" encoding="utf-8"?>
<!-- Shows an e-Defter journal (yevmiye, XBRL-GL) as HTML: the document and entity information, then
     each entry (gl-cor:entryHeader) with its lines (gl-cor:entryDetail). Elements are matched by
     local name, so any prefix or namespace version of gl-cor/gl-bus is read. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes" />

  <xsl:template match="/">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
        <title>Yevmiye Defteri</title>
        <style>body{font-family:Arial;font-size:12px} table{border-collapse:collapse;margin-bottom:12px} td,th{border:1px solid #999;padding:2px 4px} th{background:#ddd} .n{text-align:right}</style>
      </head>
      <body>
        <h2>Yevmiye Defteri</h2>
        <xsl:apply-templates select="//*[local-name()='documentInfo'] | //*[local-name()='entityInformation']" />
        <xsl:for-each select="//*[local-name()='entryHeader']">
          <table width="100%">
            <tr>
              <th>Madde No</th><th>Tarih</th><th>Fiş No</th><th>Giren</th><th>Açıklama</th><th>Toplam Borç</th><th>Toplam Alacak</th>
            </tr>
            <tr>
              <td><xsl:value-of select="*[local-name()='entryNumberCounter']" /></td>
              <td><xsl:value-of select="*[local-name()='enteredDate']" /></td>
              <td><xsl:value-of select="*[local-name()='entryNumber']" /></td>
              <td><xsl:value-of select="*[local-name()='enteredBy']" /></td>
              <td><xsl:value-of select="*[local-name()='entryComment']" /></td>
              <td class="n"><xsl:value-of select="*[local-name()='totalDebit']" /></td>
              <td class="n"><xsl:value-of select="*[local-name()='totalCredit']" /></td>
            </tr>
          </table>
          <xsl:call-template name="lines" />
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

  <!-- The lines of the current entry; the amount goes to the debit or credit column by its code. -->
  <xsl:template name="lines">
    <table width="100%">
      <tr>
        <th>Satır No</th><th>Madde No</th><th>Hesap</th><th>Hesap Adı</th><th>Alt Hesap</th><th>Alt Hesap Adı</th><th>Borç</th><th>Alacak</th><th>Kayıt Tarihi</th><th>Belge Türü</th><th>Belge No</th><th>Belge Tarihi</th><th>Ödeme Şekli</th><th>Açıklama</th>
      </tr>
      <xsl:for-each select="*[local-name()='entryDetail']">
        <xsl:variable name="account" select="*[local-name()='account']" />
        <xsl:variable name="debit" select="starts-with(translate(*[local-name()='debitCreditCode'], 'd', 'D'), 'D')" />
        <tr>
          <td><xsl:value-of select="*[local-name()='lineNumber']" /></td>
          <td><xsl:value-of select="*[local-name()='lineNumberCounter']" /></td>
          <td><xsl:value-of select="$account/*[local-name()='accountMainID']" /></td>
          <td><xsl:value-of select="$account/*[local-name()='accountMainDescription']" /></td>
          <td><xsl:value-of select="$account/*[local-name()='accountSub']/*[local-name()='accountSubID']" /></td>
          <td><xsl:value-of select="$account/*[local-name()='accountSub']/*[local-name()='accountSubDescription']" /></td>
          <td class="n"><xsl:if test="$debit"><xsl:value-of select="*[local-name()='amount']" /></xsl:if></td>
          <td class="n"><xsl:if test="not($debit)"><xsl:value-of select="*[local-name()='amount']" /></xsl:if></td>
          <td><xsl:value-of select="*[local-name()='postingDate']" /></td>
          <td><xsl:value-of select="*[local-name()='documentType']" /><xsl:text> </xsl:text><xsl:value-of select="*[local-name()='documentTypeDescription']" /></td>
          <td><xsl:value-of select="*[local-name()='documentNumber']" /></td>
          <td><xsl:value-of select="*[local-name()='documentDate']" /></td>
          <td><xsl:value-of select="*[local-name()='paymentMethod']" /></td>
          <td><xsl:value-of select="*[local-name()='detailComment']" /></td>
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

</xsl:stylesheet>
