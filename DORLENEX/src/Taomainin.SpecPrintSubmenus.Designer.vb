Partial Class Taomainin
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnueditsiyouhin As ToolStripMenuItem
    Friend WithEvents mnueditsiyoujoint As ToolStripMenuItem
    Friend WithEvents mnueditsiyouhorizon As ToolStripMenuItem
    Friend WithEvents mnueditsiyoujyusyu As ToolStripMenuItem
    Friend WithEvents savetimer As Timer
    Friend WithEvents mnuFilebackupOpen As ToolStripMenuItem
    Friend WithEvents mnuprintjikugumi As ToolStripMenuItem
    Friend WithEvents mnuaidyanedivied As ToolStripMenuItem
    Friend WithEvents fatalerr As ToolStripLabel
    Friend WithEvents warning As ToolStripLabel
    Friend WithEvents errmsg As ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents mnuDrawLap As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripSeparator
    Friend WithEvents mnueditdesign As ToolStripMenuItem
    Friend WithEvents mnucalcrei46 As ToolStripMenuItem
    Friend WithEvents mnuprintreiwall As ToolStripMenuItem
    Friend WithEvents mnuprintewall As ToolStripMenuItem
    Friend WithEvents mnuchksujikai As ToolStripMenuItem
    Friend WithEvents mnucalcwind As ToolStripMenuItem
    Friend WithEvents mnuprnloadno As ToolStripMenuItem
    Friend WithEvents mnutestnudata As ToolStripMenuItem
    Friend WithEvents mnuchksujikairatio As ToolStripMenuItem
    Friend WithEvents mnuprnmember As ToolStripMenuItem
    Friend WithEvents ContextMenurecent As ContextMenuStrip
    Friend WithEvents recentdel As ToolStripMenuItem
    Friend WithEvents recentcancel As ToolStripMenuItem
    Friend WithEvents mnucalchojyo As ToolStripMenuItem
    Friend WithEvents mnucalcneda As ToolStripMenuItem
    Friend WithEvents mnucalctaruki As ToolStripMenuItem
    Friend WithEvents mnucalcmoya As ToolStripMenuItem
    Friend WithEvents mnucalcsep5 As ToolStripSeparator
    Friend WithEvents mnutestnedata As ToolStripMenuItem
    Friend WithEvents mnuprngerdno As ToolStripMenuItem
    Friend WithEvents mnuprntukano As ToolStripMenuItem
    Friend WithEvents mnuprnyukano As ToolStripMenuItem
    Friend WithEvents mnuprnyaneno As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As ToolStripMenuItem
    Friend WithEvents iconrect As ToolStripButton
    Friend WithEvents iconpoly As ToolStripButton
End Class
