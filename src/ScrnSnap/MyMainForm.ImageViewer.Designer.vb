Namespace ScrnSnap
Partial Class MyMainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelScrnInfo As System.Windows.Forms.Label
    Friend WithEvents mMenuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuFileSep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mImagePanel As System.Windows.Forms.Panel
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents LabelSizeHeigt As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents mMenuFileSep11 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuFilePageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditSep12 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuOptionsBgColor As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditSep13 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuFilePrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditRedo As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom25 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mMenuEditZoom400 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom200 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditSep14 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom150 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom100 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom75 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoom50 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditSep21 As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditFlipH As System.Windows.Forms.MenuItem
    Friend WithEvents mMenuEditZoomCustom As System.Windows.Forms.MenuItem
    Friend WithEvents StatusB As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusC As System.Windows.Forms.StatusBarPanel
End Class
End Namespace
