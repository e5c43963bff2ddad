Namespace BookMaker
Partial Class CssDiyForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelCoverPublisher As System.Windows.Forms.Label
    Friend WithEvents LabelCoverTranslator As System.Windows.Forms.Label
    Friend WithEvents LabelCoverAuthor As System.Windows.Forms.Label
    Friend WithEvents LabelCoverBookname As System.Windows.Forms.Label
    Friend WithEvents LabelCoverMaker As System.Windows.Forms.Label
    Friend WithEvents LabelPublisher As System.Windows.Forms.Label
    Friend WithEvents PanelCoverDiy As System.Windows.Forms.Panel
    Friend WithEvents TextBoxCoverLogoText As System.Windows.Forms.TextBox
    Friend WithEvents LabelCoverLogoText As System.Windows.Forms.Label
    Friend WithEvents LabelCoverSelectorCoverTip As System.Windows.Forms.Label
    Friend WithEvents ButtonCssAdd As System.Windows.Forms.Button
    Friend WithEvents ToolStripTop As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSplitButtonCreate As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItemNewBook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonOptionBook As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemBookInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakingInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectorTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemStyles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCoverDIY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripAD As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabelAD1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButtonSetings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemWallpaper As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSaveINI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonEpubMod As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemEpubModWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEpubModChm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEpubModTxt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEpubModTxts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabelAD2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelAD3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelAD4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelAD5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelAD6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelAD As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelADText As System.Windows.Forms.ToolStripLabel
    Friend WithEvents StatusStripMain As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelEpubMod As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelAddBook As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelNewbiePadStep1 As System.Windows.Forms.Label
    Friend WithEvents LabelBookAdd1 As System.Windows.Forms.Label
    Friend WithEvents LabelBookAdd2 As System.Windows.Forms.Label
    Friend WithEvents LabelBookAdd3 As System.Windows.Forms.Label
    Friend WithEvents LabelNewbiePadStep2 As System.Windows.Forms.Label
    Friend WithEvents LabelNewbiePadStep3 As System.Windows.Forms.Label
    Friend WithEvents ButtonBookMakingMore As System.Windows.Forms.Button
    Friend WithEvents ButtonBookInfoMore As System.Windows.Forms.Button
    Friend WithEvents DataGridViewBookList As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripMenuItemCreate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonView As System.Windows.Forms.ToolStripDropDownButton
End Class
End Namespace
