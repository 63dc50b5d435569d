''' <summary>
''' Lets the user rebind the keyboard keys for 26 actions: eight compass directions plus Enter,
''' Menu, Dia, Dash, Turn, Map, History, Shoot, Kindling, LongRest, Foot, Item, Drop, Throws, Named,
''' Jet, Eat and Wear. Each action has a numeric up-down that holds the key code and a text box that
''' shows the key's name. Pressing a key in a text box stores its code, refreshes the name and moves
''' focus to the next box, so the whole set can be entered in one pass. Nothing reaches frmMain
''' while the form is open. On close, FormClosing either pushes every value through
''' frmMain.SetKeyCode (after OK) or reloads every value from frmMain.GetKeyCode. The res field
''' carries the user's choice from the button handlers to FormClosing.
''' </summary>
Public Class frmKeyConfig


    ''' <summary>
    ''' Records how the form is being closed. It starts at Cancel, so closing through the window's
    ''' close box or Alt+F4 discards the edits just as the Cancel button does.
    ''' </summary>
    Dim res As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Load only rebuilds the key names from the up-downs' current values and reads nothing from
    ''' frmMain. The first opening therefore shows whatever the up-downs already hold, and later
    ''' openings show the values left there by Replace or SetBefore on the previous close.
    ''' </summary>
    Private Sub frmKeyConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Init()
    End Sub

    ''' <summary>
    ''' Every way of closing passes through here, so this is the one place where edits are either
    ''' committed or thrown away.
    ''' </summary>
    Private Sub frmKeyConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If (res = Windows.Forms.DialogResult.OK) Then
            ' After Replace, the up-downs already equal what frmMain holds, so no reload is needed
            ' on this path.
            Replace()
        Else
            ' This reloads the live bindings and overwrites any unsaved edits, including ones made
            ' with Default. Without it, the discarded values would reappear the next time the form
            ' is shown, because the controls keep their state.
            SetBefore()
        End If
        ' The default instance is shown again later, so the next opening starts from Cancel too.
        res = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' This must be set before Close, because Close raises FormClosing, which reads res.
        res = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' res is left at Cancel, so FormClosing takes the SetBefore path.
        Me.Close()
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        ' Default changes only the controls. Pressing Cancel afterwards still restores the
        ' previous bindings, and only OK commits the defaults.
        SetDefault()
    End Sub


    ''' <summary>
    ''' The text boxes are not bound to the up-downs, so this method has to run after any change to
    ''' the up-down values made outside the per-key handlers. Otherwise the names shown would no
    ''' longer match the codes stored.
    ''' </summary>
    Private Sub Init()
        Me.tbKeyDirN.Text = GetKeyString(Me.nudKeyDirN.Value)
        Me.tbKeyDirNE.Text = GetKeyString(Me.nudKeyDirNE.Value)
        Me.tbKeyDirE.Text = GetKeyString(Me.nudKeyDirE.Value)
        Me.tbKeyDirSE.Text = GetKeyString(Me.nudKeyDirSE.Value)
        Me.tbKeyDirS.Text = GetKeyString(Me.nudKeyDirS.Value)
        Me.tbKeyDirSW.Text = GetKeyString(Me.nudKeyDirSW.Value)
        Me.tbKeyDirW.Text = GetKeyString(Me.nudKeyDirW.Value)
        Me.tbKeyDirNW.Text = GetKeyString(Me.nudKeyDirNW.Value)
        Me.tbKeyEnter.Text = GetKeyString(Me.nudKeyEnter.Value)
        Me.tbKeyMenu.Text = GetKeyString(Me.nudKeyMenu.Value)
        Me.tbKeyDia.Text = GetKeyString(Me.nudKeyDia.Value)
        Me.tbKeyDash.Text = GetKeyString(Me.nudKeyDash.Value)
        Me.tbKeyTurn.Text = GetKeyString(Me.nudKeyTurn.Value)
        Me.tbKeyMap.Text = GetKeyString(Me.nudKeyMap.Value)
        Me.tbKeyHistory.Text = GetKeyString(Me.nudKeyHistory.Value)
        Me.tbKeyShoot.Text = GetKeyString(Me.nudKeyShoot.Value)
        Me.tbKeyKindling.Text = GetKeyString(Me.nudKeyKindling.Value)
        Me.tbKeyLongRest.Text = GetKeyString(Me.nudKeyLongRest.Value)
        Me.tbKeyFoot.Text = GetKeyString(Me.nudKeyFoot.Value)
        Me.tbKeyItem.Text = GetKeyString(Me.nudKeyItem.Value)
        Me.tbKeyDrop.Text = GetKeyString(Me.nudKeyDrop.Value)
        Me.tbKeyThrows.Text = GetKeyString(Me.nudKeyThrows.Value)
        Me.tbKeyNamed.Text = GetKeyString(Me.nudKeyNamed.Value)
        Me.tbKeyJet.Text = GetKeyString(Me.nudKeyJet.Value)
        Me.tbKeyEat.Text = GetKeyString(Me.nudKeyEat.Value)
        Me.tbKeyWear.Text = GetKeyString(Me.nudKeyWear.Value)
    End Sub


    ''' <summary>
    ''' Each up-down must be paired with the same KEY_PART here as in SetBefore; for example,
    ''' nudKeyNamed goes to KEY_PART.NAMEED in both. A mismatch would save one action's key under
    ''' another action and then reload it into the wrong box.
    ''' </summary>
    Private Sub Replace()
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_N, Me.nudKeyDirN.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_NE, Me.nudKeyDirNE.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_E, Me.nudKeyDirE.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_SE, Me.nudKeyDirSE.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_S, Me.nudKeyDirS.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_SW, Me.nudKeyDirSW.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_W, Me.nudKeyDirW.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIR_NW, Me.nudKeyDirNW.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.ENTER, Me.nudKeyEnter.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.MENU, Me.nudKeyMenu.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DIA, Me.nudKeyDia.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DASH, Me.nudKeyDash.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.TURN, Me.nudKeyTurn.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.MAP, Me.nudKeyMap.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.HISTORY, Me.nudKeyHistory.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.SHOOT, Me.nudKeyShoot.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.KINDLING, Me.nudKeyKindling.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.LONGREST, Me.nudKeyLongRest.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.FOOT, Me.nudKeyFoot.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.ITEM, Me.nudKeyItem.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.DROP, Me.nudKeyDrop.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.THROWS, Me.nudKeyThrows.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.NAMEED, Me.nudKeyNamed.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.EAT, Me.nudKeyEat.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.JET, Me.nudKeyJet.Value)
        frmMain.SetKeyCode(clsConst.KEY_PART.WEAR, Me.nudKeyWear.Value)
    End Sub

    ''' <summary>
    ''' The eight directions go on the numeric keypad as they appear on it: 8 up, 2 down, 4 left, 6
    ''' right, and 7, 9, 1, 3 for the diagonals. The other actions get single letters, plus Enter.
    ''' No two defaults share a key.
    ''' </summary>
    Private Sub SetDefault()
        Me.nudKeyDirN.Value = Keys.NumPad8
        Me.nudKeyDirNE.Value = Keys.NumPad9
        Me.nudKeyDirE.Value = Keys.NumPad6
        Me.nudKeyDirSE.Value = Keys.NumPad3
        Me.nudKeyDirS.Value = Keys.NumPad2
        Me.nudKeyDirSW.Value = Keys.NumPad1
        Me.nudKeyDirW.Value = Keys.NumPad4
        Me.nudKeyDirNW.Value = Keys.NumPad7
        Me.nudKeyEnter.Value = Keys.Enter
        Me.nudKeyMenu.Value = Keys.V
        Me.nudKeyDia.Value = Keys.Z
        Me.nudKeyDash.Value = Keys.X
        Me.nudKeyTurn.Value = Keys.C
        Me.nudKeyMap.Value = Keys.M
        Me.nudKeyHistory.Value = Keys.L
        Me.nudKeyShoot.Value = Keys.S
        Me.nudKeyKindling.Value = Keys.K
        Me.nudKeyLongRest.Value = Keys.R
        Me.nudKeyFoot.Value = Keys.F
        Me.nudKeyItem.Value = Keys.I
        Me.nudKeyDrop.Value = Keys.D
        Me.nudKeyThrows.Value = Keys.T
        Me.nudKeyNamed.Value = Keys.N
        Me.nudKeyJet.Value = Keys.J
        Me.nudKeyEat.Value = Keys.E
        Me.nudKeyWear.Value = Keys.W
        ' Setting Value does not touch the text boxes, so the names are refreshed here; for
        ' example, nudKeyDirN becomes Keys.NumPad8 (104) and its box reads "NumPad8".
        Me.Init()
    End Sub

    ''' <summary>
    ''' This is the inverse of Replace. It copies frmMain's current code for every action into the
    ''' matching up-down, then refreshes the names.
    ''' </summary>
    Private Sub SetBefore()
        Me.nudKeyDirN.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_N)
        Me.nudKeyDirNE.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_NE)
        Me.nudKeyDirE.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_E)
        Me.nudKeyDirSE.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_SE)
        Me.nudKeyDirS.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_S)
        Me.nudKeyDirSW.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_SW)
        Me.nudKeyDirW.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_W)
        Me.nudKeyDirNW.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIR_NW)
        Me.nudKeyEnter.Value = frmMain.GetKeyCode(clsConst.KEY_PART.ENTER)
        Me.nudKeyMenu.Value = frmMain.GetKeyCode(clsConst.KEY_PART.MENU)
        Me.nudKeyDia.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DIA)
        Me.nudKeyDash.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DASH)
        Me.nudKeyTurn.Value = frmMain.GetKeyCode(clsConst.KEY_PART.TURN)
        Me.nudKeyMap.Value = frmMain.GetKeyCode(clsConst.KEY_PART.MAP)
        Me.nudKeyHistory.Value = frmMain.GetKeyCode(clsConst.KEY_PART.HISTORY)
        Me.nudKeyShoot.Value = frmMain.GetKeyCode(clsConst.KEY_PART.SHOOT)
        Me.nudKeyKindling.Value = frmMain.GetKeyCode(clsConst.KEY_PART.KINDLING)
        Me.nudKeyLongRest.Value = frmMain.GetKeyCode(clsConst.KEY_PART.LONGREST)
        Me.nudKeyFoot.Value = frmMain.GetKeyCode(clsConst.KEY_PART.FOOT)
        Me.nudKeyItem.Value = frmMain.GetKeyCode(clsConst.KEY_PART.ITEM)
        Me.nudKeyDrop.Value = frmMain.GetKeyCode(clsConst.KEY_PART.DROP)
        Me.nudKeyThrows.Value = frmMain.GetKeyCode(clsConst.KEY_PART.THROWS)
        Me.nudKeyNamed.Value = frmMain.GetKeyCode(clsConst.KEY_PART.NAMEED)
        Me.nudKeyEat.Value = frmMain.GetKeyCode(clsConst.KEY_PART.EAT)
        Me.nudKeyJet.Value = frmMain.GetKeyCode(clsConst.KEY_PART.JET)
        Me.nudKeyWear.Value = frmMain.GetKeyCode(clsConst.KEY_PART.WEAR)
        ' Without this refresh, the boxes would keep showing the cancelled edits while the
        ' up-downs hold the restored codes.
        Me.Init()
    End Sub

    ''' <summary>
    ''' The name comes from the Keys enum's own ToString; for example, 65 becomes "A". Because Keys
    ''' is a flags enum, a code with no single matching member prints as a comma-separated
    ''' combination of members or as plain digits.
    ''' </summary>
    Private Function GetKeyString(ByVal code As Integer) As String
        Return DirectCast(code, Keys).ToString
    End Function

    '----------------------------------------------------------------------------
    'keyDDデリゲート

    Private Sub tbKeyDirN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirN.KeyDown
        ' KeyCode leaves out the modifier bits, so only the key itself is stored; Shift+A stores
        ' 65, the same as A. Assigning Value raises ArgumentOutOfRangeException when the code lies
        ' outside the up-down's Minimum–Maximum range.
        Me.nudKeyDirN.Value = CInt(e.KeyCode)
        Me.tbKeyDirN.Text = GetKeyString(Me.nudKeyDirN.Value)
        ' Focus moves on after each key press, so the direction boxes are filled clockwise from
        ' north: N, NE, E, SE, S, SW, W, NW.
        Me.tbKeyDirNE.Focus()
    End Sub

    Private Sub tbKeyDirNE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirNE.KeyDown
        Me.nudKeyDirNE.Value = CInt(e.KeyCode)
        Me.tbKeyDirNE.Text = GetKeyString(Me.nudKeyDirNE.Value)
        Me.tbKeyDirE.Focus()
    End Sub

    Private Sub tbKeyDirE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirE.KeyDown
        Me.nudKeyDirE.Value = CInt(e.KeyCode)
        Me.tbKeyDirE.Text = GetKeyString(Me.nudKeyDirE.Value)
        Me.tbKeyDirSE.Focus()
    End Sub

    Private Sub tbKeyDirSE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirSE.KeyDown
        Me.nudKeyDirSE.Value = CInt(e.KeyCode)
        Me.tbKeyDirSE.Text = GetKeyString(Me.nudKeyDirSE.Value)
        Me.tbKeyDirS.Focus()
    End Sub

    Private Sub tbKeyDirS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirS.KeyDown
        Me.nudKeyDirS.Value = CInt(e.KeyCode)
        Me.tbKeyDirS.Text = GetKeyString(Me.nudKeyDirS.Value)
        Me.tbKeyDirSW.Focus()
    End Sub


    Private Sub tbKeyDirSW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirSW.KeyDown
        Me.nudKeyDirSW.Value = CInt(e.KeyCode)
        Me.tbKeyDirSW.Text = GetKeyString(Me.nudKeyDirSW.Value)
        Me.tbKeyDirW.Focus()
    End Sub

    Private Sub tbKeyDirW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirW.KeyDown
        Me.nudKeyDirW.Value = CInt(e.KeyCode)
        Me.tbKeyDirW.Text = GetKeyString(Me.nudKeyDirW.Value)
        Me.tbKeyDirNW.Focus()
    End Sub

    Private Sub tbKeyDirNW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDirNW.KeyDown
        Me.nudKeyDirNW.Value = CInt(e.KeyCode)
        Me.tbKeyDirNW.Text = GetKeyString(Me.nudKeyDirNW.Value)
        ' The last direction box hands focus to the Enter box, and the chain then continues
        ' through the action keys.
        Me.tbKeyEnter.Focus()
    End Sub

    Private Sub tbKeyEnter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyEnter.KeyDown
        Me.nudKeyEnter.Value = CInt(e.KeyCode)
        Me.tbKeyEnter.Text = GetKeyString(Me.nudKeyEnter.Value)
        ' The Enter box takes whatever key the user presses, so the key bound to this action need
        ' not be Enter itself.
        Me.tbKeyMenu.Focus()
    End Sub

    Private Sub tbKeyMenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyMenu.KeyDown
        Me.nudKeyMenu.Value = CInt(e.KeyCode)
        Me.tbKeyMenu.Text = GetKeyString(Me.nudKeyMenu.Value)
        Me.tbKeyDia.Focus()
    End Sub

    Private Sub tbKeyDia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDia.KeyDown
        Me.nudKeyDia.Value = CInt(e.KeyCode)
        Me.tbKeyDia.Text = GetKeyString(Me.nudKeyDia.Value)
        Me.tbKeyDash.Focus()
    End Sub

    Private Sub tbKeyDash_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDash.KeyDown
        Me.nudKeyDash.Value = CInt(e.KeyCode)
        Me.tbKeyDash.Text = GetKeyString(Me.nudKeyDash.Value)
        Me.tbKeyTurn.Focus()
    End Sub

    Private Sub tbKeyTurn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyTurn.KeyDown
        Me.nudKeyTurn.Value = CInt(e.KeyCode)
        Me.tbKeyTurn.Text = GetKeyString(Me.nudKeyTurn.Value)
        Me.tbKeyMap.Focus()
    End Sub

    Private Sub tbKeyMap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyMap.KeyDown
        Me.nudKeyMap.Value = CInt(e.KeyCode)
        Me.tbKeyMap.Text = GetKeyString(Me.nudKeyMap.Value)
        Me.tbKeyHistory.Focus()
    End Sub

    Private Sub tbKeyHistory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyHistory.KeyDown
        Me.nudKeyHistory.Value = CInt(e.KeyCode)
        Me.tbKeyHistory.Text = GetKeyString(Me.nudKeyHistory.Value)
        ' The chain continues in a fixed order: Shoot, Kindling, LongRest, Foot, Item, Drop,
        ' Throws.
        Me.tbKeyShoot.Focus()
    End Sub

    Private Sub tbKeyShoot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyShoot.KeyDown
        Me.nudKeyShoot.Value = CInt(e.KeyCode)
        Me.tbKeyShoot.Text = GetKeyString(Me.nudKeyShoot.Value)
        Me.tbKeyKindling.Focus()
    End Sub

    Private Sub tbKeyKindling_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyKindling.KeyDown
        Me.nudKeyKindling.Value = CInt(e.KeyCode)
        Me.tbKeyKindling.Text = GetKeyString(Me.nudKeyKindling.Value)
        Me.tbKeyLongRest.Focus()
    End Sub

    Private Sub tbKeyLongRest_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyLongRest.KeyDown
        Me.nudKeyLongRest.Value = CInt(e.KeyCode)
        Me.tbKeyLongRest.Text = GetKeyString(Me.nudKeyLongRest.Value)
        Me.tbKeyFoot.Focus()
    End Sub

    Private Sub tbKeyFoot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyFoot.KeyDown
        Me.nudKeyFoot.Value = CInt(e.KeyCode)
        Me.tbKeyFoot.Text = GetKeyString(Me.nudKeyFoot.Value)
        Me.tbKeyItem.Focus()
    End Sub

    Private Sub tbKeyItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyItem.KeyDown
        Me.nudKeyItem.Value = CInt(e.KeyCode)
        Me.tbKeyItem.Text = GetKeyString(Me.nudKeyItem.Value)
        Me.tbKeyDrop.Focus()
    End Sub

    Private Sub tbKeyDrop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyDrop.KeyDown
        Me.nudKeyDrop.Value = CInt(e.KeyCode)
        Me.tbKeyDrop.Text = GetKeyString(Me.nudKeyDrop.Value)
        Me.tbKeyThrows.Focus()
    End Sub

    Private Sub tbKeyThrows_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyThrows.KeyDown
        Me.nudKeyThrows.Value = CInt(e.KeyCode)
        Me.tbKeyThrows.Text = GetKeyString(Me.nudKeyThrows.Value)
        Me.tbKeyNamed.Focus()
    End Sub

    Private Sub tbKeyNamed_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyNamed.KeyDown
        Me.nudKeyNamed.Value = CInt(e.KeyCode)
        Me.tbKeyNamed.Text = GetKeyString(Me.nudKeyNamed.Value)
        ' From Named, focus jumps to Eat and then to Jet. This order differs from the one Init and
        ' SetDefault use, so changing the layout means editing these focus targets by hand.
        Me.tbKeyEat.Focus()
    End Sub

    Private Sub tbKeyEat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyEat.KeyDown
        Me.nudKeyEat.Value = CInt(e.KeyCode)
        Me.tbKeyEat.Text = GetKeyString(Me.nudKeyEat.Value)
        ' Jet passes focus to Wear, the last key box in the chain.
        Me.tbKeyJet.Focus()
    End Sub

    Private Sub tbKeyJet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyJet.KeyDown
        Me.nudKeyJet.Value = CInt(e.KeyCode)
        Me.tbKeyJet.Text = GetKeyString(Me.nudKeyJet.Value)
        Me.tbKeyWear.Focus()
    End Sub

    Private Sub tbKeyWear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeyWear.KeyDown
        Me.nudKeyWear.Value = CInt(e.KeyCode)
        Me.tbKeyWear.Text = GetKeyString(Me.nudKeyWear.Value)
        ' The chain ends on the OK button, so one more press of Enter or Space clicks it and
        ' commits every binding through FormClosing.
        Me.btnOk.Focus()
    End Sub
End Class
