<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
	<xsl:output method="html" />
	<xsl:template match="/drug_info">
		<html>
			<head>
				<meta http-equiv="Content-Type" content="text/html; charset=Shift_JIS" />
				<title>薬価比較</title>
			</head>
			<body>
				<h3>【<xsl:value-of select="drug_info_sb1/f0" />】と同じ成分・薬効の医薬品</h3>
				<table border="1" cellspacing="0" cellpadding="4">
					<tr><th>品名</th><th>単位</th><th>薬価</th><th>差額</th></tr>
					<xsl:for-each select="drug_info_sb0">
						<tr>
							<td><xsl:value-of select="f5" /></td>
							<td>1<xsl:value-of select="f10" />あたり</td>
							<td align="right"><xsl:value-of select="f12" /></td>
							<td align="right"><xsl:value-of select="f12sb" /></td>
						</tr>
					</xsl:for-each>
				</table>
			</body>
		</html>
	</xsl:template>
</xsl:stylesheet>
