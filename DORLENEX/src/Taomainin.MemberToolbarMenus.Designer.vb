Partial Class Taomainin
    Inherits System.Windows.Forms.Form

    Friend WithEvents iconf1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents iconf2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents iconf3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents iconf4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents iconf5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents spf As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents memeyuka As System.Windows.Forms.ToolStripButton
    Friend WithEvents memebalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents memeyane As System.Windows.Forms.ToolStripButton
    Friend WithEvents memewall As System.Windows.Forms.ToolStripButton
    Friend WithEvents mempewall As System.Windows.Forms.ToolStripButton
    Friend WithEvents memhasira As System.Windows.Forms.ToolStripButton
    Friend WithEvents memhari As System.Windows.Forms.ToolStripButton
    Friend WithEvents memkatamoti As System.Windows.Forms.ToolStripButton
    Friend WithEvents memkabe As System.Windows.Forms.ToolStripButton
    Friend WithEvents meminwall As System.Windows.Forms.ToolStripButton
    Friend WithEvents memhojyokabe As System.Windows.Forms.ToolStripButton
    Friend WithEvents memtesuri As System.Windows.Forms.ToolStripButton
    Friend WithEvents memyuka As System.Windows.Forms.ToolStripButton
    Friend WithEvents membalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents memyane As System.Windows.Forms.ToolStripButton
    Friend WithEvents memmune As System.Windows.Forms.ToolStripButton
    Friend WithEvents memyanemen As System.Windows.Forms.ToolStripButton
    Friend WithEvents memmoya As System.Windows.Forms.ToolStripButton
    Friend WithEvents memtuka As System.Windows.Forms.ToolStripButton
    Friend WithEvents memwload As System.Windows.Forms.ToolStripButton
    Friend WithEvents mempload As System.Windows.Forms.ToolStripButton
    Friend WithEvents memev As System.Windows.Forms.ToolStripButton
    Friend WithEvents memrchasira As System.Windows.Forms.ToolStripButton
    Friend WithEvents memrchari As System.Windows.Forms.ToolStripButton
    Friend WithEvents memtmpline As System.Windows.Forms.ToolStripButton
    Friend WithEvents memtmppoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents memsp As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents redo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents help As System.Windows.Forms.ToolStripButton
    Friend WithEvents memgousei As System.Windows.Forms.ToolStripButton
    Friend WithEvents memkaidan As System.Windows.Forms.ToolStripButton
    Friend WithEvents memzone As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnufileproj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnutest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnutest1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuedit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnueditgene As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudatain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnumakewall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuhelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuhelptaowood As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator

End Class
