Imports System.Drawing
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>One test for each job of the game, through a shown Form1.</summary>
Public Class JobTests

    <Fact>
    Sub StartOpensTheWindowAndScrollsTheStrips()
        ' CodeBase is a file URI, so LocalPath turns it into a plain path that mono can open.
        Dim exe = New Uri(GetType(Form1).Assembly.CodeBase).LocalPath
        ' The path is quoted so that a space in it stays one argument. Standard error is
        ' redirected so that a crash message becomes the assertion text.
        Using game = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {
                .UseShellExecute = False, .RedirectStandardError = True})
            ' The test passes only if the game is still running after five seconds; an early exit
            ' counts as a failed start.
            Dim ended = game.WaitForExit(5000)
            ' Killing the process ends the run so that it does not outlive the test.
            If Not ended Then game.Kill()
            Assert.False(ended, game.StandardError.ReadToEnd())
        End Using

        ' NewGame stops Timer1, so from here on the game moves only when Tick calls GameTime.
        Using f = NewGame()
            Dim p1 = Sprite(f, "p1"), p2 = Sprite(f, "p2")
            Tick(f)
            Assert.Equal("score :  0", f.ScoreLabel.Text)
            Assert.Equal("miss :  0", f.MissLabel.Text)
            ' After the first tick the two background strips are stacked, with p2 exactly 544 px
            ' above p1.
            Assert.Equal(New Point(0, 8), p1.Location)
            Assert.Equal(New Point(0, 8 - 544), p2.Location)
            ' The strips fall 8 px a tick, so 66 more ticks take p1 from 8 to 8 + 66 × 8 = 536.
            Tick(f, 66)
            Assert.Equal(536, p1.Location.Y)
            ' The next step would reach 544, the strip height, so scr wraps to 0 and both strips
            ' go back to rows 0 and -544.
            Tick(f)
            Assert.Equal(0, Field(f, "scr"))
            Assert.Equal(New Point(0, 0), p1.Location)
            Assert.Equal(New Point(0, -544), p2.Location)
        End Using
    End Sub

    <Fact>
    Sub ArrowKeysSteerTheFighter()
        Using f = NewGame()
            ' One held arrow moves the fighter 6 px a tick, while two held arrows move it 4 px on
            ' each axis. The second tick therefore adds (4, -4), for a total of (+10, -4).
            Dim start = f.fighter.Location
            Key(f, Keys.Right, True)
            Tick(f)
            Assert.Equal(New Point(start.X + 6, start.Y), f.fighter.Location)
            Key(f, Keys.Up, True)
            Tick(f)
            Assert.Equal(New Point(start.X + 10, start.Y - 4), f.fighter.Location)
            ' Once both keys are released the fighter stays where it is.
            Key(f, Keys.Right, False)
            Key(f, Keys.Up, False)
            Tick(f)
            Assert.Equal(New Point(start.X + 10, start.Y - 4), f.fighter.Location)
        End Using
    End Sub

    <Fact>
    Sub ZFiresOneVolleyEachPress()
        Using f = NewGame()
            Quiet(f)
            Dim shot As PictureBox() = Field(f, "shot")
            ' climb is the number of ticks a shot needs to leave the top at 16 px a tick. With the
            ' fighter at Y 400 it is 26: the shot is still shown at Y 0 after 25 ticks and is
            ' hidden at -16 after 26.
            Dim at = f.fighter.Location, climb = at.Y \ 16 + 1
            Key(f, Keys.Z, True)
            Tick(f)
            Assert.True(shot(0).Visible)
            ' A shot appears one 16 px step above the fighter.
            Assert.Equal(New Point(at.X, at.Y - 16), shot(0).Location)
            Tick(f, 3)
            Assert.Equal(New Point(at.X, at.Y - 64), shot(0).Location)
            ' Holding Z through later ticks fires nothing more; each key-down event fires once,
            ' even with no key-up in between, as the loop below relies on.
            Assert.False(shot(1).Visible)
            ' climb - 5 more ticks bring the total to climb - 1, the last tick on which the shot
            ' is still on screen.
            Tick(f, climb - 5)
            Assert.True(shot(0).Visible)
            Tick(f)
            Assert.False(shot(0).Visible)

            ' Five presses, one per tick, put five plain shots in the air. A sixth press adds
            ' none, so at most five show at once.
            For i = 0 To 4
                Key(f, Keys.Z, True)
                Tick(f)
            Next
            Key(f, Keys.Z, True)
            Tick(f)
            Assert.Equal(5, shot.Count(Function(s) s IsNot Nothing AndAlso s.Visible))

            ' Waiting climb ticks lets every earlier shot leave the screen before the powered
            ' volley.
            Tick(f, climb)
            ' With power set, one press fills slots 0, 5, 10, 15 and 20. One shot goes at the
            ' fighter's X, two go beside it at X + 36 and X - 12, and two more go at those same X
            ' offsets but at Y + 40.
            SetField(f, "power", True)
            Key(f, Keys.Z, True)
            Tick(f)
            Assert.Equal(New Point(at.X, at.Y - 16), shot(0).Location)
            Assert.Equal(New Point(at.X + 36, at.Y - 16), shot(5).Location)
            Assert.Equal(New Point(at.X - 12, at.Y - 16), shot(10).Location)
            Assert.Equal(New Point(at.X + 36, at.Y + 40), shot(15).Location)
            Assert.Equal(New Point(at.X - 12, at.Y + 40), shot(20).Location)
            Assert.Equal(5, shot.Count(Function(s) s IsNot Nothing AndAlso s.Visible))
        End Using
    End Sub

    <Fact>
    Sub ClearedGroupBringsTheNextWave()
        Using f = NewGame()
            Quiet(f)
            ' Quiet hid every enemy, so releasing boss_flag lets the next tick treat the group as
            ' cleared and send wave 1.
            SetField(f, "boss_flag", False)
            Tick(f)
            Assert.Equal(1, Field(f, "zcount"))
            ' GetEnemy picks the image from enemy_table, and every zako of the wave must share
            ' that very Image object.
            Dim image = f.GetEnemy(Field(f, "enemy_table"))
            For i = 0 To 7
                Assert.True(Sprite(f, "zako", i).Visible)
                Assert.Same(image, Sprite(f, "zako", i).Image)
            Next
        End Using
    End Sub

    <Fact>
    Sub EnemyFiresAtTheFighter()
        Using f = NewGame()
            Quiet(f)
            SetField(f, "enemy_table", 4)
            Dim enemy = Sprite(f, "zako", 0), bullet = Sprite(f, "blaster", 0)
            Dim at = f.fighter.Location
            ' Firing is random, so before each tick the enemy is reset to Tag 5 and put back at
            ' (-60, -80) from the fighter. This repeats until it shoots, for up to 5000 ticks.
            For i = 1 To 5000
                enemy.Tag = 5
                Place(enemy, at.X - 60, at.Y - 80)
                Tick(f)
                If bullet.Visible Then Exit For
            Next
            Assert.True(bullet.Visible)
            ' The bullet's Tag holds its per-tick velocity. The bullet appears one step of (8, 11)
            ' past the enemy's corner, and the next tick moves it from (-52, -69) to (-44, -58).
            Dim v As Form1.vector = bullet.Tag
            Assert.Equal({8, 11}, {v.x, v.y})
            Assert.Equal(New Point(at.X - 52, at.Y - 69), bullet.Location)
            Tick(f)
            Assert.Equal(New Point(at.X - 44, at.Y - 58), bullet.Location)

            ' Closer than 96 px an enemy holds its fire.
            bullet.Visible = False
            ' The enemy now sits 50 px from the fighter (30 across, 40 up), and over 1000 ticks
            ' none of the eight bullets may appear.
            For i = 1 To 1000
                enemy.Tag = 5
                Place(enemy, at.X - 30, at.Y - 40)
                Tick(f)
                For q = 0 To 7
                    Assert.False(Sprite(f, "blaster", q).Visible)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Sub ShotsScoreOnEnemiesAndGroundObjects()
        Using f = NewGame()
            Quiet(f)
            SetField(f, "enemy_table", 0)
            Dim total = 0
            ' Each tuple gives a target, its points and the drop it makes in one tick. The target
            ' starts that far above Y 184, so after one tick it meets the shot, which rises 16 px
            ' from Y 200, at Y 184.
            For Each target In {("zako", 400, 12), ("small", 200, 8), ("big", 600, 8)}
                Dim shot = Place(Sprite(f, "shot", 0), 100, 200)
                Dim hit = Place(Sprite(f, target.Item1, 0), 100, 184 - target.Item3)
                Tick(f)
                total += target.Item2
                ' The score adds up to 400, then 600, then 1200.
                Assert.Equal(total, Field(f, "score"))
                Assert.False(shot.Visible)
                Assert.False(hit.Visible)
            Next
            Assert.Equal("score :  1200", f.ScoreLabel.Text)
        End Using
    End Sub

    <Fact>
    Sub HitsInsideTheCoreCountAsMisses()
        Using f = NewGame()
            Quiet(f)
            SetField(f, "enemy_table", 0)
            Dim at = f.fighter.Location
            Dim misses = 0
            ' Each hitter is placed a few pixels above or beside the fighter's core. Each hit must
            ' add one miss and hide the hitter.
            For Each hit In {(Sprite(f, "zako", 0), at.X, at.Y - 12),
                             (Sprite(f, "blaster", 0), at.X + 8, at.Y - 8),
                             (Sprite(f, "metroid"), at.X, at.Y - 5)}
                Place(hit.Item1, hit.Item2, hit.Item3)
                Tick(f)
                misses += 1
                Assert.Equal(misses, Field(f, "miss"))
                Assert.False(hit.Item1.Visible)
            Next
            ' A zako 24 px to the side only grazes the fighter: no miss is counted and it stays
            ' visible.
            Dim graze = Place(Sprite(f, "zako", 1), at.X - 24, at.Y - 12)
            Tick(f)
            Assert.Equal(3, Field(f, "miss"))
            Assert.True(graze.Visible)
            Assert.Equal("miss :  3", f.MissLabel.Text)
        End Using
    End Sub

    <Fact>
    Sub GroundObjectsScrollAndComeBackOnTheGrid()
        Using f = NewGame()
            Quiet(f)
            ' Eight small and two big ground objects are checked together.
            Dim ground = CType(Field(f, "small"), PictureBox()).Take(8).Concat(CType(Field(f, "big"), PictureBox()).Take(2)).ToArray()
            Place(ground(0), 32, 100)
            ' Ground objects scroll 8 px a tick, the same as the background.
            Tick(f)
            Assert.Equal(New Point(32, 108), ground(0).Location)
            ' The next step from Y 504 to 512 hides this object, which leaves the whole set
            ' hidden.
            Place(ground(0), 32, 504)
            Tick(f)
            Assert.All(ground, Sub(p) Assert.False(p.Visible))
            ' Once boss_flag is released, a single tick lays out the empty ground set again.
            SetField(f, "boss_flag", False)
            Tick(f)
            Dim scr As Integer = Field(f, "scr")
            For Each p In ground
                Assert.True(p.Visible)
                Assert.InRange(p.Location.X, 0, 352)
                Assert.Equal(0, p.Location.X Mod 32)
                ' Mod binds before the minus, so this subtracts only scr's offset within a 32 px
                ' tile. The rows must then land on multiples of 32 between -384 and 0.
                Dim row = p.Location.Y - scr Mod 32
                Assert.InRange(row, -384, 0)
                Assert.Equal(0, row Mod 32)
            Next
        End Using
    End Sub

    <Fact>
    Sub PowerUpFromScoreThenLostOnMisses()
        Using f = NewGame()
            Quiet(f)
            SetField(f, "enemy_table", 0)
            SetField(f, "enemy_table2", 0)
            Dim at = f.fighter.Location
            ' Zako 8 is placed at the origin to watch when it starts to move.
            Dim item = Sprite(f, "item"), second = Place(Sprite(f, "zako", 8), 0, 0)
            ' A score of 30000 brings the power-up item onto the field on the next tick.
            SetField(f, "score", 30000)
            Tick(f)
            Assert.True(item.Visible)
            ' Putting the item 5 px above the fighter picks it up, which sets power and hides the
            ' item.
            Place(item, at.X, at.Y - 5)
            Tick(f)
            Assert.False(item.Visible)
            Assert.True(Field(f, "power"))
            ' Zako 8 stays at the origin through both ticks and starts falling 12 px a tick only
            ' after the pickup.
            Assert.Equal(New Point(0, 0), second.Location)
            Tick(f)
            Assert.Equal(New Point(0, 12), second.Location)
            second.Visible = False

            ' At 60000 points, shootlevel rises to 2.
            SetField(f, "score", 60000)
            Tick(f)
            Assert.Equal(2, Field(f, "shootlevel"))
            ' Each core hit costs one step. The first clears power and keeps level 2; the second
            ' drops the level to 1.
            For Each expected In {(False, 2), (False, 1)}
                Place(Sprite(f, "zako", 0), at.X, at.Y - 12)
                Tick(f)
                Assert.Equal(expected.Item1, Field(f, "power"))
                Assert.Equal(expected.Item2, Field(f, "shootlevel"))
            Next
        End Using
    End Sub

    <Fact>
    Sub ThirteenthWaveBringsTheBoss()
        ' The boss is checked once unpowered and once powered, because its starting Tag depends on
        ' power.
        For Each powered In {False, True}
            Using f = NewGame()
                Quiet(f)
                SetField(f, "boss_flag", False)
                SetField(f, "power", powered)
                ' With zcount at 12, the next wave is the thirteenth, which brings the boss.
                SetField(f, "zcount", 12)
                Dim boss = Sprite(f, "boss"), p2 = Sprite(f, "p2"), tiles = Field(f, "bmp")
                Tick(f)
                Assert.True(boss.Visible)
                Assert.Equal(New Point(112, -500), boss.Location)
                Assert.Equal(If(powered, 48, 32), boss.Tag)
                ' Continue For leaves the Using block, so the powered form is disposed right after
                ' this check.
                If powered Then Continue For
                Tick(f)
                Assert.True(Sprite(f, "metroid").Visible)

                ' The boss drops 4 px a tick, so 139 ticks after it appears take it from -500 to
                ' -500 + 139 × 4 = 56.
                Tick(f, 138)
                Assert.Equal(New Point(112, 56), boss.Location)
                ' While the boss is on, the lower strip shows an image other than the tile bitmap.
                Assert.NotSame(tiles, p2.Image)
                ' At Y 56 the boss stops falling and starts moving sideways.
                Tick(f)
                Assert.Equal(56, boss.Location.Y)
                Assert.NotEqual(112, boss.Location.X)
                ' The boss fires while the fighter sits on its centre.
                For i = 1 To 1000
                    Place(boss, 112, 0)
                    ' These 1000 ticks carry no assertion and only have to run through without an
                    ' exception.
                    f.fighter.Location = New Point(112 + boss.Width / 2, 4 + boss.Height / 2)
                    Tick(f)
                Next

                ' A Tag of 1 leaves a single hit, and the shot sits inside the boss, so one tick
                ' destroys it for 5000 points.
                boss.Tag = 1
                Place(Sprite(f, "shot", 0), boss.Location.X + 100, boss.Location.Y + 80)
                Dim score As Integer = Field(f, "score")
                Tick(f)
                Assert.False(boss.Visible)
                Assert.Equal(score + 5000, Field(f, "score"))
                ' Within 68 ticks the lower strip must return to the tile bitmap, and by then
                ' boss_flag is off.
                For i = 1 To 68
                    Tick(f)
                    If p2.Image Is tiles Then Exit For
                Next
                Assert.Same(tiles, p2.Image)
                Assert.False(Field(f, "boss_flag"))
                ' The next tick starts a fresh wave, and zcount counts again from 0.
                Tick(f)
                Assert.True(Sprite(f, "zako", 0).Visible)
                Assert.Equal(0, Field(f, "zcount"))
            End Using
        Next
    End Sub
End Class
