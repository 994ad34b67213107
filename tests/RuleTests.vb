Imports System.Drawing
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>The rules that the jobs rest on: ZakoMove's patterns and GetShoot's levels.</summary>
Public Class RuleTests

    ''' <summary>
    ''' One enemy moved once from a known state. -1 as the expected Tag leaves it unchecked (a
    ''' wanderer may stop at random); 9 stands for any new direction, 1 to 3.
    ''' </summary>
    <Theory>
    <InlineData(0, 0, 100, 0, 100, 12, -1, True)>
    <InlineData(0, 0, 100, 500, 100, 500, -1, False)>
    <InlineData(1, 0, 100, 0, 116, 10, -1, True)>
    <InlineData(1, 0, 100, 501, 100, 501, -1, False)>
    <InlineData(2, 0, 384, 0, 384, 15, 0, True)>
    <InlineData(2, 0, 384, 241, 384, 241, 1, True)>
    <InlineData(2, 1, 384, 241, 383, 271, 2, True)>
    <InlineData(2, 76, 100, 100, 100, 115, 76, True)>
    <InlineData(2, 76, 100, 500, 100, 500, 76, False)>
    <InlineData(3, 0, 100, 0, 100, 15, 0, True)>
    <InlineData(3, 0, 100, 370, 100, 370, 1, True)>
    <InlineData(3, 1, 100, 300, 112, 285, 1, True)>
    <InlineData(3, 1, 300, 300, 288, 285, 1, True)>
    <InlineData(3, 1, 200, 300, 200, 300, 2, True)>
    <InlineData(3, 2, 200, 300, 200, 315, 2, True)>
    <InlineData(3, 2, 200, 500, 200, 500, 2, False)>
    <InlineData(4, 0, 100, -100, 100, -88, 0, True)>
    <InlineData(4, 0, 100, -15, 100, -15, 1, True)>
    <InlineData(4, 1, 100, 100, 100, 108, -1, True)>
    <InlineData(4, 1, 100, 504, 100, 504, -1, False)>
    <InlineData(4, 2, 100, 100, 100, 92, -1, True)>
    <InlineData(4, 2, 100, -32, 100, -32, -1, False)>
    <InlineData(4, 3, 100, 100, 108, 100, -1, True)>
    <InlineData(4, 3, 472, 100, 472, 100, -1, False)>
    <InlineData(4, 4, 100, 100, 92, 100, -1, True)>
    <InlineData(4, 4, -32, 100, -32, 100, -1, False)>
    <InlineData(4, 5, 100, 100, 100, 100, 6, True)>
    <InlineData(4, 30, 100, 100, 100, 100, 9, True)>
    Sub ZakoMoveFollowsItsPattern(pattern As Integer, tag As Integer, x As Integer, y As Integer,
                                  endX As Integer, endY As Integer, endTag As Integer, visible As Boolean)
        ' Each case gets a fresh form, so no state left by another case changes the move.
        Using f = NewGame()
            Dim zako As PictureBox() = Field(f, "zako")
            ' Some patterns steer by the fighter, so it is fixed at (220, 376). For example,
            ' pattern 3 with Tag 1 moves X from 100 to 112 and from 300 to 288, toward it.
            f.fighter.Location = New Point(220, 376)
            ' Tag carries the enemy's state into the move and is read back afterward.
            zako(0).Tag = tag
            Place(zako(0), x, y)
            ' ZakoMove is called directly for one move of slot 0, without running a game tick.
            f.ZakoMove(pattern, zako, 0, 0)
            Assert.Equal(New Point(endX, endY), zako(0).Location)
            Assert.Equal(visible, zako(0).Visible)
            ' A new random direction cannot be predicted, so only its range is checked.
            If endTag = 9 Then
                Assert.InRange(CInt(zako(0).Tag), 1, 4)
            ElseIf endTag >= 0 Then
                Assert.Equal(endTag, CInt(zako(0).Tag))
            End If
        End Using
    End Sub

    <Theory>
    <InlineData(1, False, False, False, False, True)>
    <InlineData(2, False, True, False, False, True)>
    <InlineData(3, True, True, True, True, True)>
    Sub GetShootLetsMoreTypesFireAtHigherLevels(level As Integer, ParamArray fires As Boolean())
        Using f = NewGame()
            ' shootlevel is set straight on the field, and GetShoot is read with no ticks in
            ' between.
            SetField(f, "shootlevel", level)
            ' ParamArray gathers the five booleans after level, one per index 0 to 4. Level 1 lets
            ' only index 4 fire, level 2 adds index 1, and level 3 lets all five fire.
            For idx = 0 To 4
                Assert.Equal(fires(idx), f.GetShoot(idx))
            Next
        End Using
    End Sub
End Class
