using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
public partial class CssDiyForm : System.Windows.Forms.Form
{
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderRightWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderRightWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = ComboBoxCssDiyBorderRightWidth_TextChanged;
			if (_ComboBoxCssDiyBorderRightWidth != null)
			{
				_ComboBoxCssDiyBorderRightWidth.TextChanged -= eventHandler;
			}
			_ComboBoxCssDiyBorderRightWidth = value;
			if (_ComboBoxCssDiyBorderRightWidth != null)
			{
				_ComboBoxCssDiyBorderRightWidth.TextChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderRightWidthUnit
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderRightWidthUnit;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderRightWidthUnit = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderRightWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderRightWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderRightWidth = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderBottomWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderBottomWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderBottomWidth = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderLeftWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderLeftWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderLeftWidth = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderTopStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderTopStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderTopStyle = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderRightStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderRightStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderRightStyle = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderBottomStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderBottomStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderBottomStyle = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderLeftStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderLeftStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderLeftStyle = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderTopColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderTopColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderTopColor = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderRightColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderRightColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderRightColor = value;
		}
	}
	internal virtual System.Windows.Forms.Label LabelCssDiyBorderBottomColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCssDiyBorderBottomColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCssDiyBorderBottomColor = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderBottomWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderBottomWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = ComboBoxCssDiyBorderBottomWidth_TextChanged;
			if (_ComboBoxCssDiyBorderBottomWidth != null)
			{
				_ComboBoxCssDiyBorderBottomWidth.TextChanged -= eventHandler;
			}
			_ComboBoxCssDiyBorderBottomWidth = value;
			if (_ComboBoxCssDiyBorderBottomWidth != null)
			{
				_ComboBoxCssDiyBorderBottomWidth.TextChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderLeftWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderLeftWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = ComboBoxCssDiyBorderLeftWidth_TextChanged;
			if (_ComboBoxCssDiyBorderLeftWidth != null)
			{
				_ComboBoxCssDiyBorderLeftWidth.TextChanged -= eventHandler;
			}
			_ComboBoxCssDiyBorderLeftWidth = value;
			if (_ComboBoxCssDiyBorderLeftWidth != null)
			{
				_ComboBoxCssDiyBorderLeftWidth.TextChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderTopStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderTopStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderTopStyle = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderRightStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderRightStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderRightStyle = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderBottomStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderBottomStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderBottomStyle = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderLeftStyle
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderLeftStyle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderLeftStyle = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderTopColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderTopColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderTopColor = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderRightColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderRightColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderRightColor = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderBottomColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderBottomColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderBottomColor = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderLeftColor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderLeftColor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderLeftColor = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderBottomWidthUnit
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderBottomWidthUnit;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderBottomWidthUnit = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxCssDiyBorderLeftWidthUnit
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxCssDiyBorderLeftWidthUnit;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxCssDiyBorderLeftWidthUnit = value;
		}
	}
	internal virtual System.Windows.Forms.Button ButtonCssDiySave
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ButtonCssDiySave;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = ButtonCssDiySave_Click;
			if (_ButtonCssDiySave != null)
			{
				_ButtonCssDiySave.Click -= eventHandler;
			}
			_ButtonCssDiySave = value;
			if (_ButtonCssDiySave != null)
			{
				_ButtonCssDiySave.Click += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Panel PanelCssDiySimpleAdvance
	{
		[DebuggerNonUserCode()]
		get
		{
			return _PanelCssDiySimpleAdvance;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_PanelCssDiySimpleAdvance = value;
		}
	}
	internal virtual System.Windows.Forms.RadioButton RadioButtonCssDiyAdvance
	{
		[DebuggerNonUserCode()]
		get
		{
			return _RadioButtonCssDiyAdvance;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = RadioButtonCssDiyAdvance_CheckedChanged;
			if (_RadioButtonCssDiyAdvance != null)
			{
				_RadioButtonCssDiyAdvance.CheckedChanged -= eventHandler;
			}
			_RadioButtonCssDiyAdvance = value;
			if (_RadioButtonCssDiyAdvance != null)
			{
				_RadioButtonCssDiyAdvance.CheckedChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.RadioButton RadioButtonCssDiySimple
	{
		[DebuggerNonUserCode()]
		get
		{
			return _RadioButtonCssDiySimple;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = RadioButtonCssDiySimple_CheckedChanged;
			if (_RadioButtonCssDiySimple != null)
			{
				_RadioButtonCssDiySimple.CheckedChanged -= eventHandler;
			}
			_RadioButtonCssDiySimple = value;
			if (_RadioButtonCssDiySimple != null)
			{
				_RadioButtonCssDiySimple.CheckedChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Panel PanelCssDiySimple
	{
		[DebuggerNonUserCode()]
		get
		{
			return _PanelCssDiySimple;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_PanelCssDiySimple = value;
		}
	}
	internal virtual System.Windows.Forms.TableLayoutPanel TableLayoutPanelCssDiyAdvance
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TableLayoutPanelCssDiyAdvance;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TableLayoutPanelCssDiyAdvance = value;
		}
	}
	internal virtual System.Windows.Forms.TabControl TabControlCssDiySimpleAdvance
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TabControlCssDiySimpleAdvance;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TabControlCssDiySimpleAdvance = value;
		}
	}
	internal virtual System.Windows.Forms.TabPage TabPageCssDiySimple
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TabPageCssDiySimple;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TabPageCssDiySimple = value;
		}
	}
	internal virtual System.Windows.Forms.TabPage TabPageCssDiyAdvance
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TabPageCssDiyAdvance;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TabPageCssDiyAdvance = value;
		}
	}
	internal virtual System.Windows.Forms.TableLayoutPanel TableLayoutPanel4
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TableLayoutPanel4;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TableLayoutPanel4 = value;
		}
	}
	internal virtual System.Windows.Forms.Panel PanelCssDiySplit
	{
		[DebuggerNonUserCode()]
		get
		{
			return _PanelCssDiySplit;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_PanelCssDiySplit = value;
		}
	}
	internal virtual System.Windows.Forms.RadioButton RadioButtonCssDiySplitHorizon
	{
		[DebuggerNonUserCode()]
		get
		{
			return _RadioButtonCssDiySplitHorizon;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = RadioButtonCssDiySplitHorizon_CheckedChanged;
			if (_RadioButtonCssDiySplitHorizon != null)
			{
				_RadioButtonCssDiySplitHorizon.CheckedChanged -= eventHandler;
			}
			_RadioButtonCssDiySplitHorizon = value;
			if (_RadioButtonCssDiySplitHorizon != null)
			{
				_RadioButtonCssDiySplitHorizon.CheckedChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.RadioButton RadioButtonCssDiySplitVertical
	{
		[DebuggerNonUserCode()]
		get
		{
			return _RadioButtonCssDiySplitVertical;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = RadioButtonCssDiySplitVertical_CheckedChanged;
			if (_RadioButtonCssDiySplitVertical != null)
			{
				_RadioButtonCssDiySplitVertical.CheckedChanged -= eventHandler;
			}
			_RadioButtonCssDiySplitVertical = value;
			if (_RadioButtonCssDiySplitVertical != null)
			{
				_RadioButtonCssDiySplitVertical.CheckedChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Button ButtonCssDiySaveSimple
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ButtonCssDiySaveSimple;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = ButtonCssDiySaveSimple_Click;
			if (_ButtonCssDiySaveSimple != null)
			{
				_ButtonCssDiySaveSimple.Click -= eventHandler;
			}
			_ButtonCssDiySaveSimple = value;
			if (_ButtonCssDiySaveSimple != null)
			{
				_ButtonCssDiySaveSimple.Click += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Timer Timer1
	{
		[DebuggerNonUserCode()]
		get
		{
			return _Timer1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = Timer1_Tick;
			if (_Timer1 != null)
			{
				_Timer1.Tick -= eventHandler;
			}
			_Timer1 = value;
			if (_Timer1 != null)
			{
				_Timer1.Tick += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.TabPage TabPageTag
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TabPageTag;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TabPageTag = value;
		}
	}
	internal virtual System.Windows.Forms.Panel PanelSelectorTag
	{
		[DebuggerNonUserCode()]
		get
		{
			return _PanelSelectorTag;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_PanelSelectorTag = value;
		}
	}
	internal virtual System.Windows.Forms.ComboBox ComboBoxTitleSetD
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ComboBoxTitleSetD;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ComboBoxTitleSetD = value;
		}
	}
	internal virtual System.Windows.Forms.DataGridView DataGridViewSelectorTag
	{
		[DebuggerNonUserCode()]
		get
		{
			return _DataGridViewSelectorTag;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			DataGridViewCellValidatingEventHandler eventHandler = DataGridViewSelectorTag_CellValidating;
			DataGridViewEditingControlShowingEventHandler dataGridViewEditingControlShowingEventHandler = DataGridViewSelectorTag_EditingControlShowing;
			DataGridViewRowsAddedEventHandler dataGridViewRowsAddedEventHandler = DataGridViewSelectorTag_RowsAdded;
			DataGridViewCellToolTipTextNeededEventHandler dataGridViewCellToolTipTextNeededEventHandler = DataGridViewSelectorTag_CellToolTipTextNeeded;
			EventHandler eventHandler2 = DataGridViewSelectorTag_Leave;
			if (_DataGridViewSelectorTag != null)
			{
				_DataGridViewSelectorTag.CellValidating -= eventHandler;
				_DataGridViewSelectorTag.EditingControlShowing -= dataGridViewEditingControlShowingEventHandler;
				_DataGridViewSelectorTag.RowsAdded -= dataGridViewRowsAddedEventHandler;
				_DataGridViewSelectorTag.CellToolTipTextNeeded -= dataGridViewCellToolTipTextNeededEventHandler;
				_DataGridViewSelectorTag.Leave -= eventHandler2;
			}
			_DataGridViewSelectorTag = value;
			if (_DataGridViewSelectorTag != null)
			{
				_DataGridViewSelectorTag.CellValidating += eventHandler;
				_DataGridViewSelectorTag.EditingControlShowing += dataGridViewEditingControlShowingEventHandler;
				_DataGridViewSelectorTag.RowsAdded += dataGridViewRowsAddedEventHandler;
				_DataGridViewSelectorTag.CellToolTipTextNeeded += dataGridViewCellToolTipTextNeededEventHandler;
				_DataGridViewSelectorTag.Leave += eventHandler2;
			}
		}
	}
	internal virtual System.Windows.Forms.TabPage TabPageContets
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TabPageContets;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TabPageContets = value;
		}
	}
	internal virtual System.Windows.Forms.Button ButtonCSSDowndoad
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ButtonCSSDowndoad;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = ButtonCSSDowndoad_Click;
			if (_ButtonCSSDowndoad != null)
			{
				_ButtonCSSDowndoad.Click -= eventHandler;
			}
			_ButtonCSSDowndoad = value;
			if (_ButtonCSSDowndoad != null)
			{
				_ButtonCSSDowndoad.Click += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.TableLayoutPanel TableLayoutPanelCssSelectFileAndButton
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TableLayoutPanelCssSelectFileAndButton;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TableLayoutPanelCssSelectFileAndButton = value;
		}
	}
	internal virtual System.Windows.Forms.TabPage TabPageCover
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TabPageCover;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TabPageCover = value;
		}
	}
	internal virtual System.Windows.Forms.ColorDialog ColorDialog1
	{
		[DebuggerNonUserCode()]
		get
		{
			return _ColorDialog1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_ColorDialog1 = value;
		}
	}
	internal virtual System.Windows.Forms.TableLayoutPanel TableLayoutPanelCoverDiy
	{
		[DebuggerNonUserCode()]
		get
		{
			return _TableLayoutPanelCoverDiy;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_TableLayoutPanelCoverDiy = value;
		}
	}
	internal virtual System.Windows.Forms.Panel PanelCoverSelectorCoverWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _PanelCoverSelectorCoverWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_PanelCoverSelectorCoverWidth = value;
		}
	}
	internal virtual System.Windows.Forms.FontDialog FontDialog1
	{
		[DebuggerNonUserCode()]
		get
		{
			return _FontDialog1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_FontDialog1 = value;
		}
	}
	internal virtual System.Windows.Forms.DomainUpDown DomainUpDownCoverWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _DomainUpDownCoverWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = DomainUpDownCoverWidth_SelectedItemChanged;
			if (_DomainUpDownCoverWidth != null)
			{
				_DomainUpDownCoverWidth.SelectedItemChanged -= eventHandler;
			}
			_DomainUpDownCoverWidth = value;
			if (_DomainUpDownCoverWidth != null)
			{
				_DomainUpDownCoverWidth.SelectedItemChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverWidth
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCoverWidth = value;
		}
	}
	internal virtual System.Windows.Forms.DomainUpDown DomainUpDownCoverHeight
	{
		[DebuggerNonUserCode()]
		get
		{
			return _DomainUpDownCoverHeight;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = DomainUpDownCoverHeight_SelectedItemChanged;
			if (_DomainUpDownCoverHeight != null)
			{
				_DomainUpDownCoverHeight.SelectedItemChanged -= eventHandler;
			}
			_DomainUpDownCoverHeight = value;
			if (_DomainUpDownCoverHeight != null)
			{
				_DomainUpDownCoverHeight.SelectedItemChanged += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverHeight
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverHeight;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			_LabelCoverHeight = value;
		}
	}
	internal virtual System.Windows.Forms.Panel PanelCoverPad
	{
		[DebuggerNonUserCode()]
		get
		{
			return _PanelCoverPad;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = PanelCoverPad_Click;
			if (_PanelCoverPad != null)
			{
				_PanelCoverPad.Click -= eventHandler;
			}
			_PanelCoverPad = value;
			if (_PanelCoverPad != null)
			{
				_PanelCoverPad.Click += eventHandler;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverBackgroud
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverBackgroud;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = LabelCoverBackgroud_MouseLeave;
			MouseEventHandler mouseEventHandler = LabelCoverBackgroud_MouseMove;
			MouseEventHandler mouseEventHandler2 = LabelCoverBackgroud_MouseDown;
			EventHandler eventHandler2 = LabelCoverBackgroud_MouseEnter;
			EventHandler eventHandler3 = LabelCoverBackgroud_Click;
			if (_LabelCoverBackgroud != null)
			{
				_LabelCoverBackgroud.MouseLeave -= eventHandler;
				_LabelCoverBackgroud.MouseMove -= mouseEventHandler;
				_LabelCoverBackgroud.MouseDown -= mouseEventHandler2;
				_LabelCoverBackgroud.MouseEnter -= eventHandler2;
				_LabelCoverBackgroud.Click -= eventHandler3;
			}
			_LabelCoverBackgroud = value;
			if (_LabelCoverBackgroud != null)
			{
				_LabelCoverBackgroud.MouseLeave += eventHandler;
				_LabelCoverBackgroud.MouseMove += mouseEventHandler;
				_LabelCoverBackgroud.MouseDown += mouseEventHandler2;
				_LabelCoverBackgroud.MouseEnter += eventHandler2;
				_LabelCoverBackgroud.Click += eventHandler3;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverLogo
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverLogo;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = LabelCoverLogo_MouseLeave;
			MouseEventHandler mouseEventHandler = LabelCoverLogo_MouseMove;
			MouseEventHandler mouseEventHandler2 = LabelCoverLogo_MouseDown;
			EventHandler eventHandler3 = LabelCoverLogo_MouseEnter;
			EventHandler eventHandler2 = LabelCoverLogo_Click;
			if (_LabelCoverLogo != null)
			{
				_LabelCoverLogo.MouseLeave -= eventHandler;
				_LabelCoverLogo.MouseMove -= mouseEventHandler;
				_LabelCoverLogo.MouseDown -= mouseEventHandler2;
				_LabelCoverLogo.MouseEnter -= eventHandler3;
				_LabelCoverLogo.Click -= eventHandler2;
			}
			_LabelCoverLogo = value;
			if (_LabelCoverLogo != null)
			{
				_LabelCoverLogo.MouseLeave += eventHandler;
				_LabelCoverLogo.MouseMove += mouseEventHandler;
				_LabelCoverLogo.MouseDown += mouseEventHandler2;
				_LabelCoverLogo.MouseEnter += eventHandler3;
				_LabelCoverLogo.Click += eventHandler2;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverContributor
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverContributor;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = LabelCoverContributor_Click;
			EventHandler eventHandler2 = LabelCoverContributor_MouseLeave;
			MouseEventHandler mouseEventHandler = LabelCoverContributor_MouseMove;
			MouseEventHandler mouseEventHandler2 = LabelCoverContributor_MouseDown;
			EventHandler eventHandler3 = LabelCoverContributor_MouseEnter;
			if (_LabelCoverContributor != null)
			{
				_LabelCoverContributor.Click -= eventHandler;
				_LabelCoverContributor.MouseLeave -= eventHandler2;
				_LabelCoverContributor.MouseMove -= mouseEventHandler;
				_LabelCoverContributor.MouseDown -= mouseEventHandler2;
				_LabelCoverContributor.MouseEnter -= eventHandler3;
			}
			_LabelCoverContributor = value;
			if (_LabelCoverContributor != null)
			{
				_LabelCoverContributor.Click += eventHandler;
				_LabelCoverContributor.MouseLeave += eventHandler2;
				_LabelCoverContributor.MouseMove += mouseEventHandler;
				_LabelCoverContributor.MouseDown += mouseEventHandler2;
				_LabelCoverContributor.MouseEnter += eventHandler3;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverPubdate
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverPubdate;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = LabelCoverPubdate_Click;
			EventHandler eventHandler2 = LabelCoverPubdate_MouseLeave;
			MouseEventHandler mouseEventHandler = LabelCoverPubdate_MouseMove;
			MouseEventHandler mouseEventHandler2 = LabelCoverPubdate_MouseDown;
			EventHandler eventHandler3 = LabelCoverPubdate_MouseEnter;
			if (_LabelCoverPubdate != null)
			{
				_LabelCoverPubdate.Click -= eventHandler;
				_LabelCoverPubdate.MouseLeave -= eventHandler2;
				_LabelCoverPubdate.MouseMove -= mouseEventHandler;
				_LabelCoverPubdate.MouseDown -= mouseEventHandler2;
				_LabelCoverPubdate.MouseEnter -= eventHandler3;
			}
			_LabelCoverPubdate = value;
			if (_LabelCoverPubdate != null)
			{
				_LabelCoverPubdate.Click += eventHandler;
				_LabelCoverPubdate.MouseLeave += eventHandler2;
				_LabelCoverPubdate.MouseMove += mouseEventHandler;
				_LabelCoverPubdate.MouseDown += mouseEventHandler2;
				_LabelCoverPubdate.MouseEnter += eventHandler3;
			}
		}
	}
	internal virtual System.Windows.Forms.Label LabelCoverPublisher
	{
		[DebuggerNonUserCode()]
		get
		{
			return _LabelCoverPublisher;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode()]
		set
		{
			EventHandler eventHandler = LabelCoverPublisher_Click;
			EventHandler eventHandler2 = LabelCoverPublisher_MouseLeave;
			MouseEventHandler mouseEventHandler = LabelCoverPublisher_MouseMove;
			MouseEventHandler mouseEventHandler2 = LabelCoverPublisher_MouseDown;
			EventHandler eventHandler3 = LabelCoverPublisher_MouseEnter;
			if (_LabelCoverPublisher != null)
			{
				_LabelCoverPublisher.Click -= eventHandler;
				_LabelCoverPublisher.MouseLeave -= eventHandler2;
				_LabelCoverPublisher.MouseMove -= mouseEventHandler;
				_LabelCoverPublisher.MouseDown -= mouseEventHandler2;
				_LabelCoverPublisher.MouseEnter -= eventHandler3;
			}
			_LabelCoverPublisher = value;
			if (_LabelCoverPublisher != null)
			{
				_LabelCoverPublisher.Click += eventHandler;
				_LabelCoverPublisher.MouseLeave += eventHandler2;
				_LabelCoverPublisher.MouseMove += mouseEventHandler;
				_LabelCoverPublisher.MouseDown += mouseEventHandler2;
				_LabelCoverPublisher.MouseEnter += eventHandler3;
			}
		}
	}
}
