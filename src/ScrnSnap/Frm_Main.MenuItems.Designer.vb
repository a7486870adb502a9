Namespace ScrnSnap
Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_UseDly As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_CapDly As System.Windows.Forms.MenuItem
    Friend WithEvents SB_PathPanel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MITEM_ToImgur As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_AutoUpld As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_UpldNow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents CMB_ColorList As ScrnSnap.ColorComboBox
    Friend WithEvents MITEM_RcntImgs As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_LnchRcnt As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_RcntUplds As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Readme As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_WebCap As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ObjCap As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_CpyPath As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_AutoSveImg As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Lang As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_English As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Turkish As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_SaveClip As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ClearClip As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_UpldFTP As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_FixedRegn As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Chinese As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Russian As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Greek As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Thanks As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_WorkingArea As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ToCntxtMnu As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Automatic As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Changelog As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_URLType As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_DirectLink As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ShareLink As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_BBCode As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Markdown As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Spanish As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Korean As System.Windows.Forms.MenuItem
End Class
End Namespace
