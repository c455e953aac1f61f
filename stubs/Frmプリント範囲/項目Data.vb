' Stand-in for the definition structures of the company's range dialog library (Frmプリント範囲):
' one screen item, a check box group, a radio group, a report header line and a command-line part.

Public Structure 項目Data
    Public mstrName As String
    Public mintFlag As Integer
    Public mintKey As Integer
    Public mintPosX As Integer
    Public mintPosY As Integer
    Public mintIndex As Integer
    Public mintTabStop As Integer
    Public mintHome As Integer
    Public mintOrder As Integer
    Public mintNoteFlag As Integer
    Public mstrNoteContents As String
    Public mintToTxtFlag As Integer
    Public mstrInitFrom As String
    Public mstrInitTo As String
    Public mlngInitFrom As Long
    Public mlngInitTo As Long
    Public mintNnsMaxByte As Integer
    Public mintCopyFlag As Integer
    Public mstrMemo1 As String
    Public mstrMemo2 As String
End Structure

Public Structure チェックボックス項目Data
    Public mintFlag As Integer
    Public mstrGbxNm As String
    Public mintLocationX As Integer
    Public mintLocationY As Integer
    Public mintSizeWidth As Integer
    Public mintSizeHeight As Integer
    Public mblnchkNm1Flag As Boolean
    Public mintchkNm1_X As Integer
    Public mintchkNm1_Y As Integer
    Public mstrchkNm1 As String
    Public mblnchkNm2Flag As Boolean
    Public mintchkNm2_X As Integer
    Public mintchkNm2_Y As Integer
    Public mstrchkNm2 As String
    Public mblnchkNm3Flag As Boolean
    Public mintchkNm3_X As Integer
    Public mintchkNm3_Y As Integer
    Public mstrchkNm3 As String
    Public mblnchkNm4Flag As Boolean
    Public mintchkNm4_X As Integer
    Public mintchkNm4_Y As Integer
    Public mstrchkNm4 As String
    Public mblnchkNm5Flag As Boolean
    Public mintchkNm5_X As Integer
    Public mintchkNm5_Y As Integer
    Public mstrchkNm5 As String
    Public mblnchkNm6Flag As Boolean
    Public mintchkNm6_X As Integer
    Public mintchkNm6_Y As Integer
    Public mstrchkNm6 As String
End Structure

Public Structure ラジオボックス項目Data
    Public mintFlag As Integer
    Public mstrGbxNm As String
    Public mintLocationX As Integer
    Public mintLocationY As Integer
    Public mintSizeWidth As Integer
    Public mintSizeHeight As Integer
    Public mblnchkNm1Flag As Boolean
    Public mintchkNm1_X As Integer
    Public mintchkNm1_Y As Integer
    Public mstrchkNm1 As String
    Public mblnchkNm1_Chk As Boolean
    Public mblnchkNm2Flag As Boolean
    Public mintchkNm2_X As Integer
    Public mintchkNm2_Y As Integer
    Public mstrchkNm2 As String
    Public mblnchkNm2_Chk As Boolean
    Public mblnchkNm3Flag As Boolean
    Public mintchkNm3_X As Integer
    Public mintchkNm3_Y As Integer
    Public mstrchkNm3 As String
    Public mblnchkNm3_Chk As Boolean
    Public mblnchkNm4Flag As Boolean
    Public mintchkNm4_X As Integer
    Public mintchkNm4_Y As Integer
    Public mstrchkNm4 As String
    Public mblnchkNm4_Chk As Boolean
    Public mblnchkNm5Flag As Boolean
    Public mintchkNm5_X As Integer
    Public mintchkNm5_Y As Integer
    Public mstrchkNm5 As String
    Public mblnchkNm5_Chk As Boolean
    Public mblnchkNm6Flag As Boolean
    Public mintchkNm6_X As Integer
    Public mintchkNm6_Y As Integer
    Public mstrchkNm6 As String
    Public mblnchkNm6_Chk As Boolean
End Structure

Public Structure 帳票ヘッダー項目Data
    Public mstrHeaderNm1 As String
    Public mstrHeaderNm2 As String
    Public mstrHeaderNm3 As String
    Public mstrHeaderNm4 As String
    Public mstrHeaderNm5 As String
    Public mstrHeaderNm6 As String
    Public mstrHeaderNm7 As String
    Public mstrHeaderNm8 As String
    Public mstrHeaderNm9 As String
    Public mstrHeaderNm10 As String
    Public mstrHeaderNm11 As String
    Public mstrHeaderNm12 As String
    Public mstrHeaderNm13 As String
    Public mstrHeaderNm14 As String
    Public mstrHeaderNm15 As String
    Public mstrHeaderNm16 As String
    Public mstrHeaderNm17 As String
    Public mstrHeaderNm18 As String
    Public mstrHeaderNm19 As String
    Public mstrHeaderNm20 As String
    Public mstrHeaderNm21 As String
    Public mstrHeaderNm22 As String
    Public mstrHeaderNm23 As String
    Public mstrHeaderNm24 As String
    Public mstrHeaderNm25 As String
    Public mstrHeaderNm26 As String
    Public mstrHeaderNm27 As String
    Public mstrHeaderNm28 As String
    Public mstrHeaderNm29 As String
    Public mstrHeaderNm30 As String
End Structure

Public Structure CommandData
    Public mstrConnand As String
End Structure
