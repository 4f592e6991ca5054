Partial Class Taomainin
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuViewOrigin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnutestPosarray As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidxor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnutoolbeamstress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnueditoption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprnhorizon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnupropcheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprncolmno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuhorizon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuhorizone As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnuprintplan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents memfg As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileReRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents mnudrawline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudrawlinestanderd As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnudrawlinehorizon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudrawlinevertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudrawlineangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurootprint As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnurootprint1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurootprint2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurootprint3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurootprint4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurootprint5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnurootprint6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurootprint7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidyane As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTao4checklist As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents iconnormaldraw As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuaidcopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidselccopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidangcopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuchkewallratio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cyan As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnudataPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintcolmj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintcolumnvlist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintcolumnhlist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintcolmmixlist As System.Windows.Forms.ToolStripMenuItem
End Class
