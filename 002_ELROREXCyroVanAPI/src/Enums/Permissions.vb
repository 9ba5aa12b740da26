' Defines the permission keys as dotted strings of the form area.action, grouped by feature.
' Because they are Const, each use site is compiled with the literal value, so changing a value
' needs every referencing assembly to be rebuilt.
Namespace Enums

Public Module Permissions
    ''' <summary>
    ''' The general keys cover driving and actions on the player's own truck.
    ''' </summary>
    Public Const PermBuyOwnTruck As String = "general.buyOwnTruck"
    Public Const PermDriveRentedTruck As String = "general.driveRentedTruck"
    Public Const PermDriveReplacementTruck As String = "general.driveReplacementTruck"
    Public Const PermDrive As String = "general.drive"
    Public Const PermMoveOwnTruck As String = "general.moveOwnTruck"
    Public Const PermTourcheckView As String = "tourcheck.view"

    Public Const PermBAView As String = "bankaccount.view"
    Public Const PermBAMakeTransfer As String = "bankaccount.makeTransfer"

    ''' <summary>
    ''' Spedition target management sits under the bankaccount prefix rather than a prefix of its
    ''' own.
    ''' </summary>
    Public Const PermSTManage As String = "bankaccount.manageSpedTarget"

    ''' <summary>
    ''' The Sped and Ann constants both map into the admin prefix, so the constant name does not
    ''' match the key's first segment.
    ''' </summary>
    Public Const PermSpedView As String = "admin.view"
    Public Const PermSpedDelete As String = "admin.deleteSpedition"

    Public Const PermAnnView As String = "admin.viewAnnounces"
    Public Const PermAnnSend As String = "admin.sendAnnouncement"

    Public Const PermBoniView As String = "boni.view"
    Public Const PermBoniChange As String = "boni.change"

    Public Const PermApplView As String = "application.view"
    Public Const PermApplChange As String = "application.change"
    Public Const PermApplAccept As String = "application.accept"


    Public Const PermBranchView As String = "branch.view"
    Public Const PermBranchAdd As String = "branch.addNewBranch"
    Public Const PermBranchSell As String = "branch.sellBranch"
    Public Const PermBranchMoveOtherTruck As String = "branch.moveOtherTruck"
    ''' <summary>
    ''' The truck permissions use the branch prefix rather than a truck one.
    ''' </summary>
    Public Const PermTruckBuy As String = "branch.buyTruck"
    Public Const PermTruckManage As String = "branch.manageTruck"
    Public Const PermTruckSell As String = "branch.sellTruck"

    Public Const PermMaintenanceBuySpareParts As String = "maintenance.buySpareParts"
    Public Const PermMaintenanceEnqueueExternal As String = "maintenance.enqueueExternal"
    Public Const PermMaintenanceEnqueueInternal As String = "maintenance.enqueueInternal"

    Public Const PermEmplView As String = "employment.view"
    Public Const PermEmplManageRanks As String = "employment.manageRanks"
    Public Const PermEmplDismiss As String = "employment.dismiss"
    ''' <summary>
    ''' The key is spelled recieveDismissalMessage, and any comparison must use this exact spelling.
    ''' </summary>
    Public Const PermEmplRecieveDismissal As String = "employment.recieveDismissalMessage"

    ''' <summary>
    ''' Kontor keys are all lowercase after the dot, unlike the camelCase actions above, which
    ''' matters when keys are compared case-sensitively.
    ''' </summary>
    Public Const PermKontorPlanning As String = "kontor.doplanning"
    Public Const PermKontorPartPublic As String = "kontor.setpartpublic"
    Public Const PermKontorTrailerBuy As String = "kontor.buytrailer"
End Module


End Namespace
