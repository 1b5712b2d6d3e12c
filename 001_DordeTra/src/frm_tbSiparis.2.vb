' Adds a quantity to every order row whose item code matches, and recalculates each changed row.
Imports Resco.Controls.AdvancedList
Imports Resco.Controls.CommonControls
Imports System.Drawing
Imports System.Data.SqlClient



Partial Public Class frm_tbSiparis
	Inherits System.Windows.Forms.Form

#Region "Variables"

	Private Function satir_ekle_miktar(ByVal sKodu As String, ByVal lMiktar As Decimal) As Boolean
		satir_ekle_miktar = False
		Dim tmpLine As DataRow
		Dim index As Integer = -1
        For Each tmpLine In ds_tbSiparis.Tables(0).Rows
			index += 1
			' Codes are trimmed on both sides, and every matching row is updated, not only the
			' first.
			If Trim(tmpLine.Item("sKodu")) = Trim(sKodu) Then
				tmpLine("lMiktari") += lMiktar
				tmpLine("lMiktar") += lMiktar
				satir_ekle_miktar = True
                ' index is the zero-based row position, so this recalculates the row just
                ' increased.
                tutar_hesapla(index)
			End If
		Next
		tmpLine = Nothing
	End Function

#End Region

End Class
