''' <summary>
''' The Arabic column dialog. It is FrmFixedE laid out right to left: the same lists, the same
''' sources (Tag "" for the List rows of T_NumRec, "A" to "I" for the in-memory records), the
''' same PassGo answer to the caller. Its texts come from TAdditional01 and LCommand in the
''' current language, as FrmFixedE's do.
''' </summary>
Public Class FrmFixedA

End Class
