Namespace BookMaker
Partial Class CssDiyForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboBoxCssDiyBorderTopWidth As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderRightWidth As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderRightWidthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCssDiyBorderRightWidth As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderBottomWidth As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderLeftWidth As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderTopStyle As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderRightStyle As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderBottomStyle As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderLeftStyle As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderTopColor As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderRightColor As System.Windows.Forms.Label
    Friend WithEvents LabelCssDiyBorderBottomColor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCssDiyBorderBottomWidth As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderLeftWidth As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderTopStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderRightStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderBottomStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderLeftStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderTopColor As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderRightColor As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderBottomColor As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderLeftColor As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderBottomWidthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCssDiyBorderLeftWidthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonCssDiySave As System.Windows.Forms.Button
    Friend WithEvents PanelCssDiySimpleAdvance As System.Windows.Forms.Panel
    Friend WithEvents RadioButtonCssDiyAdvance As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCssDiySimple As System.Windows.Forms.RadioButton
    Friend WithEvents PanelCssDiySimple As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelCssDiyAdvance As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControlCssDiySimpleAdvance As System.Windows.Forms.TabControl
    Friend WithEvents TabPageCssDiySimple As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCssDiyAdvance As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelCssDiySplit As System.Windows.Forms.Panel
    Friend WithEvents RadioButtonCssDiySplitHorizon As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCssDiySplitVertical As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonCssDiySaveSimple As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabPageTag As System.Windows.Forms.TabPage
    Friend WithEvents PanelSelectorTag As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxTitleSetD As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewSelectorTag As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageContets As System.Windows.Forms.TabPage
    Friend WithEvents ButtonCSSDowndoad As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanelCssSelectFileAndButton As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabPageCover As System.Windows.Forms.TabPage
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents TableLayoutPanelCoverDiy As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelCoverSelectorCoverWidth As System.Windows.Forms.Panel
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents DomainUpDownCoverWidth As System.Windows.Forms.DomainUpDown
    Friend WithEvents LabelCoverWidth As System.Windows.Forms.Label
    Friend WithEvents DomainUpDownCoverHeight As System.Windows.Forms.DomainUpDown
    Friend WithEvents LabelCoverHeight As System.Windows.Forms.Label
    Friend WithEvents PanelCoverPad As System.Windows.Forms.Panel
    Friend WithEvents LabelCoverBackgroud As System.Windows.Forms.Label
    Friend WithEvents LabelCoverLogo As System.Windows.Forms.Label
    Friend WithEvents LabelCoverContributor As System.Windows.Forms.Label
    Friend WithEvents LabelCoverPubdate As System.Windows.Forms.Label
End Class
End Namespace
