Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents ContextMenu_Setting As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_ListView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Picker As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Random As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Notify As System.Windows.Forms.ContextMenuStrip

    Friend WithEvents StripMenu_BaseSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_DialogBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_ToolTip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_MsgSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_LogWrite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_IniSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_FontSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_Cmb_FontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StripMenu_ExtSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_GridLines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_CtrlUpDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_Emphasis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_E0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_E1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_E2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_E3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_IniOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_UndoOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_LogOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_SelectConversion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_CreationTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_DateModified As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_SelectAllItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_ToggleSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_AttributeChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_DeleteItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_VerInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_P1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_P2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_P3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R0_0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R0_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_R5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_Setting As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents StripMenu_TaskBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripMenu_Quit As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents StripSeparator_L1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_L2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_L3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_L4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_L5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_N1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_N2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_R1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_S1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StripSeparator_S_B1 As System.Windows.Forms.ToolStripSeparator

End Class
