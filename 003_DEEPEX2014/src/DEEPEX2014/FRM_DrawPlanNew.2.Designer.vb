Namespace DEEPEX2014
Partial Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GenerateExcavationForSelectedStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewDamageAnalysisGraphsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubwayEditItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_TUN_SETTL As System.Windows.Forms.MenuItem
    Friend WithEvents EstimateConstructionCostToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RealingSubwayBasedOnMinTravelSpeedsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_STAGES As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_DS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MoveDesignSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_PER3D_WIZ As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SetSameElevationForAllNodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaunchWizardToGenerateExcavationWallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateNewPerimeterByMergingThisWithAnotherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_WALLS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MoveWallSegmentToTopOfGroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeactivateWallSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateWallSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateWallSegmentOnPreviousStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeactivateWallSegmentOnPreviousStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeactivateWallSegmentFromCurrentStageAndOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateFromCurrentStageAndOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeactivateWallSegmentUpToThisStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateWallSegmentUpToThisStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeactivateWallSegmentForAllStagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateWallSegmentForWallStagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_ExtendTunnelToWall As MenuItem
End Class
End Namespace
