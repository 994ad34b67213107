''' <summary>
''' Runs a vertical scrolling shooter on a Windows Form, where enemies, shots, ground objects, the
''' boss and the items are PictureBoxes created once in Form1_Load and reused by toggling Visible.
''' Key events only set flags. Timer1 calls GameTime once per tick, which reads the flags and moves
''' everything. It then tests collisions, updates score and miss, respawns waves and scrolls two
''' stacked background boxes. ZakoMove moves a range of enemies by a pattern number from 0 to 4, and
''' GetEnemy and GetShoot map the same number to an image and a firing threshold. Load must finish
''' before the timer starts, because GameTime reads the pooled sprites without null checks.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Raised by shot hits in GameTime (400, 200, 600 or 5000 points) and compared with item_score
    ''' to drop the power-up or raise shootlevel.
    ''' </summary>
    Dim score As Integer = 0
    ''' <summary>
    ''' Counts hits taken by the fighter; GameTime compares it with a per-tick snapshot and with
    ''' power_miss, and nothing in this class resets it.
    ''' </summary>
    Dim miss As Integer = 0

    ''' <summary>
    ''' p1 and p2 show the background: p2 sits exactly one image height above p1 and both slide down
    ''' with scr, so together they cover the view while it scrolls.
    ''' </summary>
    Dim p1 As New PictureBox
    Dim p2 As New PictureBox
    ''' <summary>
    ''' Scroll offset in pixels: grows by 8 each tick and returns to 0 once it reaches p1's height,
    ''' at which point the background images are swapped.
    ''' </summary>
    Dim scr As Integer = 0
    ''' <summary>
    ''' Held-key flags, set in KeyDown and cleared in KeyUp; GameTime reads them once per tick.
    ''' </summary>
    Dim left_key As Boolean = False
    Dim right_key As Boolean = False
    Dim up_key As Boolean = False
    Dim down_key As Boolean = False
    ''' <summary>
    ''' GameTime clears this after firing, so one press gives one volley and a held key fires again
    ''' only as KeyDown repeats.
    ''' </summary>
    Dim z_key As Boolean = False
    ''' <summary>
    ''' Shot pool in groups of five by direction: 0-4 straight up, 5-9 up-right, 10-14 up-left,
    ''' 15-19 down-right, 20-24 down-left. Each group loop runs from its base to base + shot_max, so
    ''' shot_max must stay 4 or the groups overlap.
    ''' </summary>
    Dim shot(25) As PictureBox
    Dim shot_max As Integer = 4
    ''' <summary>
    ''' Background tiles: map holds a kind 0-2 per tile and back holds the matching picture and
    ''' position; MapInit fills indices 0 to 254 and uses them only to paint the background bitmap.
    ''' </summary>
    Dim back(0 To 255) As PictureBox
    Dim map(0 To 255) As Integer
    ''' <summary>
    ''' Enemies 0-7 form the main wave moved by enemy_table; 8-15 form the second wave, moved by
    ''' enemy_table2 only once zako_double is set.
    ''' </summary>
    Dim zako(0 To 16) As PictureBox
    ''' <summary>
    ''' GameTime and Form1_Load work with big(0..1) and small(0..7).
    ''' </summary>
    Dim big(0 To 2) As PictureBox
    Dim small(0 To 8) As PictureBox
    Dim boss As PictureBox
    ''' <summary>
    ''' Phase counter for the boss's sideways sway; reset to 0 each time the boss spawns.
    ''' </summary>
    Dim boss_time As Integer = 0
    Dim metroid As PictureBox
    ''' <summary>
    ''' Pattern numbers 0-4 for the two waves, re-rolled with Int(Rnd() * 5) on each respawn. The
    ''' same number picks the ZakoMove branch, the GetEnemy image and the GetShoot threshold. The
    ''' starting values 0 and 1 match the images Form1_Load gives each wave.
    ''' </summary>
    Dim enemy_table As Integer = 0
    Dim enemy_table2 As Integer = 1

    ''' <summary>
    ''' True from the boss spawn until the background next wraps with the boss hidden; while it is
    ''' set, no new waves or ground objects spawn.
    ''' </summary>
    Dim boss_flag As Boolean = False
    ''' <summary>
    ''' Counts main-wave clears; reaching zcount_max spawns the boss instead of a wave. Killing the
    ''' boss sets it to -1, so the next clear brings it to 0 and a full 13 waves follow before the
    ''' next boss.
    ''' </summary>
    Dim zcount As Integer = 0
    Dim zcount_max = 13

    ''' <summary>
    ''' True while p2 holds the milkyws resource image rather than the generated map; the wrap logic
    ''' at the end of GameTime reads and sets it.
    ''' </summary>
    Dim milky As Boolean = False
    ''' <summary>
    ''' Replaced in MapInit by the milkyws resource with tiles painted on it; the wrap logic reuses
    ''' it to put the map back on p2.
    ''' </summary>
    Dim bmp As New Bitmap(480, 544)

    ''' <summary>
    ''' Enemy bullet pool; each Tag holds a vector with that bullet's per-tick velocity.
    ''' </summary>
    Dim blaster(0 To 8) As PictureBox
    ''' <summary>
    ''' The miss count at the moment the power-up was taken; any later miss turns power off.
    ''' </summary>
    Dim power_miss As Integer = 0
    Dim item As PictureBox
    ''' <summary>
    ''' Firing level compared against GetShoot's table: at 1 only pattern 4 fires, at 2 patterns 1
    ''' and 4 fire, and at 3 or more all five fire. It rises by one per 30000 points while powered
    ''' and resets to 1 on a miss while unpowered.
    ''' </summary>
    Dim shootlevel As Integer = 1
    ''' <summary>
    ''' Set on the first power-up pickup and not cleared anywhere in this class; it enables the
    ''' second wave.
    ''' </summary>
    Dim zako_double As Boolean = False
    ''' <summary>
    ''' Next score threshold. Each time it is passed it moves up by 30000, and either an item drops
    ''' or shootlevel rises.
    ''' </summary>
    Dim item_score As Integer = 30000
    ''' <summary>
    ''' While true, each volley also fires the four diagonal groups, and a newly spawned boss takes
    ''' 48 hits instead of 32.
    ''' </summary>
    Dim power As Boolean = False

    ''' <summary>
    ''' Only the arrow keys and Z are tracked; other keys are ignored.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Left Then
            left_key = True
        End If
        If e.KeyCode = Keys.Right Then
            right_key = True
        End If
        If e.KeyCode = Keys.Up Then
            up_key = True
        End If
        If e.KeyCode = Keys.Down Then
            down_key = True
        End If
        If e.KeyCode = Keys.Z Then
            z_key = True
        End If
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Left Then
            left_key = False
        End If
        If e.KeyCode = Keys.Right Then
            right_key = False
        End If
        If e.KeyCode = Keys.Up Then
            up_key = False
        End If
        If e.KeyCode = Keys.Down Then
            down_key = False
        End If
        If e.KeyCode = Keys.Z Then
            z_key = False
        End If
    End Sub


    ''' <summary>
    ''' Each timer tick advances the game by one frame.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        GameTime()
    End Sub

    ''' <summary>
    ''' Runs one frame in a fixed order: fighter and shots, then enemies and bullets, collisions,
    ''' power and miss bookkeeping, respawns, and finally the background scroll and labels. Later
    ''' steps read positions set earlier in the same tick.
    ''' </summary>
    Public Sub GameTime()
        Dim r1 As Rectangle
        Dim r2 As Rectangle
        Dim cleared As Boolean
        Dim cleared2 As Boolean
        Dim sc As Integer
        Dim sc2 As Integer
        Dim sc3 As Integer
        Dim sc4 As Integer
        Dim sc5 As Integer
        Dim sc6 As Integer
        Dim sc7 As Integer
        Dim sc8 As Integer
        Dim sc9 As Integer
        Dim sc10 As Integer
        Dim sc11 As Integer
        Dim sc12 As Integer
        Dim sc13 As Integer
        Dim zako_shoot As Boolean
        Dim sc14 As Integer
        Dim x As Integer
        Dim y As Integer
        Dim dx As Integer
        Dim dy As Integer
        Dim r As Double
        Dim speed As Integer
        Dim q As Integer
        Dim h As Integer
        Dim hh As Integer
        Dim m_vector As vector
        Dim sc15 As Integer
        Dim sc16 As Integer
        Dim sc17 As Integer
        Dim sc18 As Integer
        Dim sc19 As Integer
        Dim sc20 As Integer
        Dim sc21 As Integer
        Dim sc22 As Integer
        Dim sc23 As Integer
        Dim sc24 As Integer
        Dim sc25 As Integer
        Dim miss_before As Integer


        ' The background advances 8 px per tick; ground objects also fall 8 px, so they stay fixed
        ' to it.
        scr += 8

        ' Speed is 6 px on one axis and 4 px per axis on a diagonal (about 5.7 px overall), so
        ' diagonals are not faster. Holding left and right together cancels out.
        If left_key = True Then
            If up_key = True Or down_key = True Then
                fighter.Location = New System.Drawing.Size(fighter.Location.X - 4, fighter.Location.Y)
            Else
                fighter.Location = New System.Drawing.Size(fighter.Location.X - 6, fighter.Location.Y)
            End If
        End If
        If right_key = True Then
            If up_key = True Or down_key = True Then
                fighter.Location = New System.Drawing.Size(fighter.Location.X + 4, fighter.Location.Y)
            Else
                fighter.Location = New System.Drawing.Size(fighter.Location.X + 6, fighter.Location.Y)
            End If
        End If
        If up_key = True Then
            If left_key = True Or right_key = True Then
                fighter.Location = New System.Drawing.Size(fighter.Location.X, fighter.Location.Y - 4)
            Else
                fighter.Location = New System.Drawing.Size(fighter.Location.X, fighter.Location.Y - 6)
            End If
        End If
        If down_key = True Then
            If left_key = True Or right_key = True Then
                fighter.Location = New System.Drawing.Size(fighter.Location.X, fighter.Location.Y + 4)
            Else
                fighter.Location = New System.Drawing.Size(fighter.Location.X, fighter.Location.Y + 6)
            End If
        End If
        ' One volley per press: the first hidden shot in each group is placed at the fighter, and
        ' a group with no hidden shot skips its shot.
        If z_key = True Then
            z_key = False
            For sc = 0 To shot_max
                If shot(sc).Visible = False Then
                    shot(sc).Location = fighter.Location
                    shot(sc).Visible = True
                    Exit For
                End If
            Next sc
            If power Then
                ' The right-moving groups start 24 px right of the fighter and the downward groups
                ' 24 px lower.
                For sc2 = 5 To shot_max + 5
                    If shot(sc2).Visible = False Then
                        shot(sc2).Location = New System.Drawing.Size(fighter.Location.X + 24, fighter.Location.Y)
                        shot(sc2).Visible = True
                        Exit For
                    End If
                Next sc2
                For sc3 = 10 To shot_max + 10
                    If shot(sc3).Visible = False Then
                        shot(sc3).Location = New System.Drawing.Size(fighter.Location.X, fighter.Location.Y)
                        shot(sc3).Visible = True
                        Exit For
                    End If
                Next sc3
                For sc4 = 15 To shot_max + 15
                    If shot(sc4).Visible = False Then
                        shot(sc4).Location = New System.Drawing.Size(fighter.Location.X + 24, fighter.Location.Y + 24)
                        shot(sc4).Visible = True
                        Exit For
                    End If
                Next sc4
                For sc5 = 20 To shot_max + 20
                    If shot(sc5).Visible = False Then
                        shot(sc5).Location = New System.Drawing.Size(fighter.Location.X, fighter.Location.Y + 24)
                        shot(sc5).Visible = True
                        Exit For
                    End If
                Next sc5
            End If
        End If
        ' Every shot moves each tick whether visible or not; only Visible matters for collisions.
        ' The upward groups are hidden once Y goes below 0.
        For sc6 = 0 To shot_max
            shot(sc6).Location = New System.Drawing.Size(shot(sc6).Location.X, shot(sc6).Location.Y - 16)
            If shot(sc6).Location.Y < 0 Then shot(sc6).Visible = False
        Next sc6

        ' Diagonal shots move 12 px sideways and 16 px vertically; like the others, they are
        ' hidden only by the vertical bound.
        For sc7 = 5 To shot_max + 5
            shot(sc7).Location = New System.Drawing.Size(shot(sc7).Location.X + 12, shot(sc7).Location.Y - 16)
            If shot(sc7).Location.Y < 0 Then shot(sc7).Visible = False
        Next sc7

        For sc8 = 10 To shot_max + 10
            shot(sc8).Location = New System.Drawing.Size(shot(sc8).Location.X - 12, shot(sc8).Location.Y - 16)
            If shot(sc8).Location.Y < 0 Then shot(sc8).Visible = False
        Next sc8

        ' Downward groups hide once Y passes the form's full height, which includes its border and
        ' title bar.
        For sc9 = 15 To shot_max + 15
            shot(sc9).Location = New System.Drawing.Size(shot(sc9).Location.X + 12, shot(sc9).Location.Y + 16)
            If shot(sc9).Location.Y > Me.Size.Height Then shot(sc9).Visible = False
        Next sc9

        For sc10 = 20 To shot_max + 20
            shot(sc10).Location = New System.Drawing.Size(shot(sc10).Location.X - 12, shot(sc10).Location.Y + 16)
            If shot(sc10).Location.Y > Me.Size.Height Then shot(sc10).Visible = False
        Next sc10
        ' The two waves share the zako array, but each moves only its own index range with its own
        ' pattern.
        Call ZakoMove(enemy_table, zako, 0, 7)
        If zako_double = True Then
            Call ZakoMove(enemy_table2, zako, 8, 15)
        End If

        ' The boss moves every tick, even while hidden. It descends 4 px until Y + 8 reaches 64,
        ' then sways by Cos(boss_time / 32) * 4 px per tick, a cycle of about 201 ticks.
        If boss.Location.Y + 8 < 64 Then
            boss.Location = New System.Drawing.Size(boss.Location.X, boss.Location.Y + 4)
        Else
            boss_time += 1
            boss.Location = New System.Drawing.Size(boss.Location.X + (Math.Cos(boss_time / 32) * 4), boss.Location.Y)
        End If

        ' Ground objects fall with the background and are hidden once they would pass Y 512.
        For sc11 = 0 To 7
            If small(sc11).Location.Y + 8 < 512 Then
                small(sc11).Location = New System.Drawing.Size(small(sc11).Location.X, small(sc11).Location.Y + 8)
            Else
                small(sc11).Visible = False
            End If
        Next sc11
        For sc12 = 0 To 1
            If big(sc12).Location.Y + 8 < 512 Then
                big(sc12).Location = New System.Drawing.Size(big(sc12).Location.X, big(sc12).Location.Y + 8)
            Else
                big(sc12).Visible = False
            End If
        Next sc12
        ' An enemy fires only if it is visible, its wave's pattern passes GetShoot, and a 1-in-80
        ' roll hits. Indices 0-7 use enemy_table and 8-15 use enemy_table2.
        For sc13 = 0 To 15
            If sc13 <= 7 Then
                zako_shoot = GetShoot(enemy_table)
            Else
                zako_shoot = GetShoot(enemy_table2)
            End If
            If zako(sc13).Visible = True And zako_shoot = True And Int((Rnd() * 80)) = 0 Then
                ' Takes the first hidden bullet. Exit For ends the search even when the bullet was
                ' not fired, so each enemy uses at most one slot per tick.
                For sc14 = 0 To 7
                    If blaster(sc14).Visible = False Then
                        blaster(sc14).Location = zako(sc13).Location
                        dx = fighter.Location.X
                        dy = fighter.Location.Y

                        x = zako(sc13).Location.X
                        y = zako(sc13).Location.Y
                        ' Velocity is the direction to the fighter scaled to 14 px per tick.
                        ' Example: with the fighter 60 px right and 80 px below, the distance is
                        ' 100 and the velocity (8.4, 11.2), which vector stores as (8, 11). The
                        ' test r > 96 keeps the divisor away from zero, and a closer enemy holds
                        ' its fire.
                        r = Math.Sqrt((dx - x) * (dx - x) + (dy - y) * (dy - y))
                        speed = 14
                        If r > 4 * 24 Then
                            blaster(sc14).Tag = New vector((dx - x) / r * speed, (dy - y) / r * speed)
                            blaster(sc14).Visible = True
                        End If
                        Exit For
                    End If
                Next sc14
            End If
        Next sc13

        ' A metroid is launched from the boss's center whenever the boss is visible and no metroid
        ' is active, so one is in play at a time during the boss fight.
        If boss.Visible = True And metroid.Visible = False Then
            metroid.Location = New System.Drawing.Size(boss.Location.X + (boss.Size.Width / 2), boss.Location.Y + (boss.Size.Height / 2))
            metroid.Visible = True
        End If
        ' Falls 5 px per tick while weaving sideways by Cos(Y / 32) * 16 px, and is hidden past Y
        ' 512.
        If metroid.Visible = True Then
            If metroid.Location.Y + 5 < 512 Then
                metroid.Location = New System.Drawing.Size(metroid.Location.X + (Math.Cos(metroid.Location.Y / 32) * 16), metroid.Location.Y + 5)
            Else
                metroid.Visible = False
            End If
        End If
        ' Passing item_score drops the power-up when unpowered. Example: at 30400 points with
        ' power off, the item appears at a quarter of the form width just above the top, and
        ' item_score becomes 60000.
        If (score >= item_score) And (power = False) Then
            item.Visible = True
            item.Location = New System.Drawing.Size(Me.Size.Width / 4, -32)
            item.Tag = 0
            item_score += 30000
        End If
        ' When powered, the same threshold raises shootlevel instead; power is not changed between
        ' the two tests, so only one of them runs per tick.
        If (score >= item_score) And (power = True) Then
            shootlevel += 1
            item_score += 30000
        End If
        ' The item drifts down and weaves the same way as the metroid.
        If item.Visible = True Then
            If item.Location.Y + 5 < 512 Then
                item.Location = New System.Drawing.Size(item.Location.X + (Math.Cos(item.Location.Y / 32) * 16), item.Location.Y + 5)
            Else
                item.Visible = False
            End If
        End If
        ' The boss fires on a 1-in-60 roll from its center. Unlike enemy shots, it fires at any
        ' range; r > 0 only guards the division.
        If boss.Visible = True And Int(Rnd() * 60) = 0 Then
            For sc14 = 0 To 7
                If blaster(sc14).Visible = False Then
                    blaster(sc14).Location = New System.Drawing.Size(boss.Location.X + (boss.Size.Width / 2), boss.Location.Y + (boss.Size.Height / 2))
                    dx = fighter.Location.X
                    dy = fighter.Location.Y

                    x = boss.Location.X + (boss.Size.Width / 2)
                    y = boss.Location.Y + (boss.Size.Height / 2)
                    r = Math.Sqrt((dx - x) * (dx - x) + (dy - y) * (dy - y))
                    speed = 14
                    If r > 0 Then
                        blaster(sc14).Tag = New vector((dx - x) / r * speed, (dy - y) / r * speed)
                        blaster(sc14).Visible = True
                    End If
                    Exit For
                End If
            Next sc14
        End If
        ' Every bullet moves by its Tag velocity each tick, visible or not. It is hidden once it
        ' leaves the form at the right or bottom, or passes -16 at the left or top.
        For q = 0 To 7
            ' Tag is Object, so this assignment relies on late binding and expects a vector in
            ' every slot, which Form1_Load supplies.
            m_vector = blaster(q).Tag
            blaster(q).Location = New System.Drawing.Size(blaster(q).Location.X + m_vector.x, blaster(q).Location.Y + m_vector.y)
            If blaster(q).Location.Y > Me.Size.Height Or blaster(q).Location.X > Me.Width Then blaster(q).Visible = False

            If blaster(q).Location.Y < -16 Or blaster(q).Location.X < -16 Then blaster(q).Visible = False
        Next q
        ' Tests shots 0-24 against every wave enemy, each ground object and the boss. A hit hides
        ' the shot, so later checks in the same pass skip it and one shot scores at most once.
        For sc15 = 0 To shot_max + 20
            For sc16 = 0 To 15
                r1 = New Rectangle(shot(sc15).Location, shot(sc15).Size)
                r2 = New Rectangle(zako(sc16).Location, zako(sc16).Size)
                If shot(sc15).Visible = True And zako(sc16).Visible = True Then
                    If r1.IntersectsWith(r2) = True Then
                        shot(sc15).Visible = False
                        zako(sc16).Visible = False
                        score = score + 400
                    End If
                End If
            Next sc16
            For sc17 = 0 To 7
                r1 = New Rectangle(shot(sc15).Location, shot(sc15).Size)
                r2 = New Rectangle(small(sc17).Location, small(sc17).Size)
                If shot(sc15).Visible = True And small(sc17).Visible = True Then
                    If r1.IntersectsWith(r2) = True Then
                        shot(sc15).Visible = False
                        small(sc17).Visible = False
                        score = score + 200
                    End If
                End If
            Next sc17
            For sc18 = 0 To 1
                r1 = New Rectangle(shot(sc15).Location, shot(sc15).Size)
                r2 = New Rectangle(big(sc18).Location, big(sc18).Size)
                If shot(sc15).Visible = True And big(sc18).Visible = True Then
                    If r1.IntersectsWith(r2) = True Then
                        shot(sc15).Visible = False
                        big(sc18).Visible = False
                        score = score + 600
                    End If
                End If
            Next sc18
            r1 = New Rectangle(shot(sc15).Location, shot(sc15).Size)
            r2 = New Rectangle(boss.Location, boss.Size)
            If shot(sc15).Visible = True And boss.Visible = True Then
                If r1.IntersectsWith(r2) = True Then
                    shot(sc15).Visible = False
                    ' boss.Tag holds the hits the boss has left, set at spawn. Reaching 0 hides
                    ' the boss, awards 5000 and sets zcount to -1 to restart the wave count.
                    boss.Tag -= 1
                    If boss.Tag <= 0 Then
                        boss.Visible = False
                        zcount = -1
                        score = score + 5000
                    End If
                End If
            End If
        Next sc15
        ' Snapshot used below to tell whether any hit happened this tick.
        miss_before = miss
        ' The fighter's hitbox is a 16 x 16 square set 8 px in from its top-left corner.
        r1 = New Rectangle(fighter.Location.X + 8, fighter.Location.Y + 8, 16, 16)
        ' Touching an enemy, bullet or metroid adds a miss and removes that object; the fighter
        ' itself stays in play.
        For sc19 = 0 To 15
            r2 = New Rectangle(zako(sc19).Location, zako(sc19).Size)
            If zako(sc19).Visible = True Then
                If r1.IntersectsWith(r2) = True Then
                    miss += 1
                    zako(sc19).Visible = False

                End If
            End If
        Next sc19
        For sc20 = 0 To 7
            r2 = New Rectangle(blaster(sc20).Location, blaster(sc20).Size)
            If blaster(sc20).Visible = True Then
                If r1.IntersectsWith(r2) = True Then
                    miss += 1
                    blaster(sc20).Visible = False

                End If
            End If
        Next sc20
        r2 = New Rectangle(metroid.Location, metroid.Size)
        If metroid.Visible = True Then
            If r1.IntersectsWith(r2) = True Then
                miss += 1
                metroid.Visible = False

            End If
        End If
        ' Picking up the item turns power on, records the current miss count and enables the
        ' second wave.
        r2 = New Rectangle(item.Location, item.Size)
        If item.Visible = True Then
            If r1.IntersectsWith(r2) = True Then
                power = True
                power_miss = miss
                item.Visible = False
                zako_double = True
            End If
        End If
        ' A hit while unpowered drops shootlevel to 1. A hit while powered only clears power below
        ' and keeps shootlevel; the next hit after that resets it.
        If miss > miss_before Then
            If power = False Then shootlevel = 1


        End If
        If miss > power_miss Then
            power = False
        End If
        ' cleared covers the main wave (0-7) and cleared2 the second wave (8-15). A wave counts as
        ' cleared once all its sprites are hidden, whether shot, collided with or gone off-screen.
        cleared = True
        cleared2 = True
        For sc21 = 0 To 7
            If zako(sc21).Visible = True Then
                cleared = False
            End If
        Next sc21
        For sc22 = 8 To 15
            If zako(sc22).Visible = True Then
                cleared2 = False
            End If
        Next sc22


        ' The second wave refills only when it is cleared and enabled, shootlevel is above 1, and
        ' no boss phase is running. Pattern 2 lines up at X 384 with each enemy 64 px above the
        ' last. Other patterns scatter over X 0-419 and Y -400 to 0.
        If cleared2 = True And zako_double = True And shootlevel > 1 And boss_flag = False Then
            enemy_table2 = Int(Rnd() * 5)
            If enemy_table2 = 2 Then
                For sc25 = 8 To 15
                    zako(sc25).Image = GetEnemy(enemy_table2)
                    zako(sc25).Location = New System.Drawing.Size(64 * 6, -64 * sc25)

                    ' Tag 0 is the entry state for every ZakoMove pattern that uses Tag.
                    zako(sc25).Tag = 0
                    zako(sc25).Visible = True
                Next sc25
            Else
                For sc25 = 8 To 15
                    zako(sc25).Image = GetEnemy(enemy_table2)
                    zako(sc25).Location = New System.Drawing.Size(Int(Rnd() * 420), Int(Rnd() * -400))

                    zako(sc25).Tag = 0
                    zako(sc25).Visible = True
                Next sc25
            End If
        End If
        ' Each main-wave clear outside the boss phase counts toward zcount_max. Example: the clear
        ' that takes zcount from 12 to 13 spawns no wave and brings in the boss instead.
        If cleared = True Then
            If boss_flag = False Then
                zcount = zcount + 1
                If zcount < zcount_max Then
                    enemy_table = Int(Rnd() * 5)
                    If enemy_table = 2 Then
                        For sc23 = 0 To 7
                            zako(sc23).Image = GetEnemy(enemy_table)
                            ' Pattern 2 starts at X 384 = 208 + 176, the right edge of its orbit
                            ' in ZakoMove, so these enemies drop straight into the circle.
                            zako(sc23).Location = New System.Drawing.Size(64 * 6, -64 * sc23)
                            zako(sc23).Tag = 0
                            zako(sc23).Visible = True
                        Next sc23
                    Else
                        For sc24 = 0 To 7
                            zako(sc24).Image = GetEnemy(enemy_table)
                            zako(sc24).Location = New System.Drawing.Size(Int(Rnd() * 420), Int(Rnd() * -400))
                            zako(sc24).Tag = 0
                            zako(sc24).Visible = True
                        Next sc24
                    End If
                End If
            End If
            ' The boss starts 500 px above the top and descends on its own; its Tag is its hit
            ' count.
            If zcount >= zcount_max And boss_flag = False Then
                boss_flag = True
                boss.Visible = True
                boss.Location = New System.Drawing.Size(112, -500)
                If power Then
                    boss.Tag = 16 * 3
                Else
                    boss.Tag = 16 * 2
                End If
                boss_time = 0
            End If
        End If
        ' Each ground-object group respawns once all its members are hidden, but not during the
        ' boss phase.
        If boss_flag = False Then
            cleared = True
            For hh = 0 To 7
                If small(hh).Visible = True Then
                    cleared = False
                End If
            Next hh
            If cleared = True Then
                For h = 0 To 7
                    ' Positions lie on a 32-px grid, X 0 to 352 and Y -384 to 0, shifted by scr
                    ' Mod 32 so they line up with the scrolling tiles. Example: at scr 200 the
                    ' shift is 8.
                    small(h).Location = New System.Drawing.Size(Int(Rnd() * 12) * 32, Int(Rnd() * -12) * 32 + (scr Mod 32))
                    small(h).Visible = True
                Next h

            End If
            cleared = True
            For hh = 0 To 1
                If big(hh).Visible = True Then
                    cleared = False
                End If
            Next hh
            If cleared = True Then
                For h = 0 To 1
                    big(h).Location = New System.Drawing.Size(Int(Rnd() * 12) * 32, Int(Rnd() * -12) * 32 + (scr Mod 32))
                    big(h).Visible = True
                Next h

            End If
        End If


        ' When the scroll reaches p1's height, p2 has moved to where p1 started. scr goes back to
        ' 0 and p1 takes p2's picture, which gives a seamless loop.
        If scr >= p1.Size.Height Then

            ' With no boss on screen, the map comes back: if p2 showed milkyws, p2 gets bmp and p1
            ' takes milkyws. boss_flag is cleared only here, so waves restart at the first wrap
            ' after the boss is gone.
            If Not (boss.Visible) Then
                If milky = True Then
                    milky = False
                    p2.Image = bmp
                    p1.Image = My.Resources.milkyws
                    scr = 0
                Else
                    p1.Image = p2.Image
                    scr = 0
                End If
                boss_flag = False
            Else
                ' While the boss is visible, the plain milkyws image is fed in from above, and
                ' milky records this.
                If milky = True Then
                    p1.Image = p2.Image
                Else
                    p2.Image = My.Resources.milkyws
                End If
                scr = 0
                milky = True
            End If
        End If

        ' p2 is drawn one image height above p1, and both are offset by scr.
        p1.Location = New System.Drawing.Size(0, scr)
        p2.Location = New System.Drawing.Size(0, scr - p2.Size.Height)
        ' Str puts a leading space before non-negative numbers, so the label reads like "score :
        ' 400".
        ScoreLabel.Text = "score : " & Str(score)
        MissLabel.Text = "miss : " & Str(miss)
    End Sub

    ''' <summary>
    ''' Creates the pooled sprites, hidden or above the top, and adds them to Controls before p1 and
    ''' p2. Controls added earlier are drawn on top, which keeps the sprites above the background.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sc As Integer
        Dim z As Integer
        Dim i As Integer
        Dim bb As Integer
        Dim s_n As Integer


        item = New PictureBox
        item.Image = My.Resources.青アイテム
        item.Size = My.Resources.青アイテム.Size
        item.Location = New System.Drawing.Size(0, 0)
        item.Tag = 0
        item.Visible = False
        Controls.Add(item)
        ' Each pass creates one shot of each direction group at offsets 0, 5, 10, 15 and 20,
        ' matching the group loops in GameTime.
        For sc = 0 To shot_max
            shot(sc) = New PictureBox
            shot(sc).Image = My.Resources.弾
            shot(sc).Size = My.Resources.弾.Size
            shot(sc).Visible = False
            Controls.Add(shot(sc))
            shot(sc + 5) = New PictureBox
            shot(sc + 5).Image = My.Resources.右上弾
            shot(sc + 5).Size = My.Resources.右上弾.Size
            shot(sc + 5).Visible = False
            Controls.Add(shot(sc + 5))
            shot(sc + 10) = New PictureBox
            shot(sc + 10).Image = My.Resources.左上弾
            shot(sc + 10).Size = My.Resources.左上弾.Size
            shot(sc + 10).Visible = False
            Controls.Add(shot(sc + 10))
            shot(sc + 15) = New PictureBox
            shot(sc + 15).Image = My.Resources.右下弾
            shot(sc + 15).Size = My.Resources.右下弾.Size
            shot(sc + 15).Visible = False
            Controls.Add(shot(sc + 15))
            shot(sc + 20) = New PictureBox
            shot(sc + 20).Image = My.Resources.左下弾
            shot(sc + 20).Size = My.Resources.左下弾.Size
            shot(sc + 20).Visible = False
            Controls.Add(shot(sc + 20))
        Next sc
        ' Main-wave enemies start visible at random positions above the top with the pattern 0
        ' image; enemy_table starts at 0 to match.
        For z = 0 To 7
            zako(z) = New PictureBox
            zako(z).Image = My.Resources.雑魚
            zako(z).Tag = 0
            zako(z).Size = My.Resources.雑魚.Size
            zako(z).Location = New System.Drawing.Size(Int(Rnd() * 420), Int(Rnd() * -400))
            Controls.Add(zako(z))
        Next z
        ' Second-wave enemies start 200 px higher with the pattern 1 image, and they move only
        ' once zako_double is set.
        For i = 8 To 15
            zako(i) = New PictureBox
            zako(i).Image = My.Resources.サインカーブ
            zako(i).Tag = 0
            zako(i).Size = My.Resources.サインカーブ.Size
            zako(i).Location = New System.Drawing.Size(Int(Rnd() * 420), Int(Rnd() * -400) - 200)
            Controls.Add(zako(i))
        Next i

        For s_n = 0 To 7
            blaster(s_n) = New PictureBox
            blaster(s_n).Image = My.Resources.敵弾
            ' The default velocity is straight down at 16 px, so GameTime can read Tag from any
            ' slot before that bullet has fired.
            blaster(s_n).Tag = New vector(0, 16)
            blaster(s_n).Size = My.Resources.敵弾.Size
            blaster(s_n).Visible = False
            Controls.Add(blaster(s_n))
        Next s_n
        For bb = 0 To 1
            big(bb) = New PictureBox
            big(bb).Image = My.Resources.地上物大
            big(bb).Size = My.Resources.地上物大.Size
            ' scr is still 0 here, so these use the same 32-px grid as the respawn code in
            ' GameTime.
            big(bb).Location = New System.Drawing.Size(Int(Rnd() * 12) * 32, Int(Rnd() * -12) * 32 + scr)
            Controls.Add(big(bb))
        Next bb
        For z = 0 To 7
            small(z) = New PictureBox
            small(z).Image = My.Resources.地上物小
            small(z).Size = My.Resources.地上物小.Size
            small(z).Location = New System.Drawing.Size(Int(Rnd() * 12) * 32, Int(Rnd() * -12) * 32 + scr)
            Controls.Add(small(z))
        Next z
        ' The boss waits hidden above the top; GameTime still moves it each tick until it is
        ' placed at its spawn point.
        boss = New PictureBox
        boss.Image = My.Resources.boss
        boss.Size = My.Resources.boss.Size
        boss.Location = New System.Drawing.Size(112, -400)
        boss.Visible = False
        Controls.Add(boss)
        metroid = New PictureBox
        metroid.Image = My.Resources.有機生命体
        metroid.Size = My.Resources.有機生命体.Size
        metroid.Location = New System.Drawing.Size(0, 0)
        metroid.Visible = False
        Controls.Add(metroid)

        ' p1 and p2 are added last, so they sit behind all the sprites.
        MapInit()
        Controls.Add(p1)
        Controls.Add(p2)
        ' Started only after every sprite GameTime reads exists.
        Timer1.Start()


    End Sub

    ''' <summary>
    ''' Builds the background: picks a random tile kind for each of 255 cells on a 15-column, 32-px
    ''' grid, paints the kind 2 tiles onto the milkyws resource bitmap, and shows the result on both
    ''' p1 and p2.
    ''' </summary>
    Public Sub MapInit()
        Dim i As Integer, w As Integer, h As Integer
        Dim bmp_back As Bitmap
        Dim x As Integer, y As Integer
        Dim col As Color

        For i = 0 To 255 - 1
            map(i) = Int(Rnd() * 3)
            back(i) = New PictureBox
            ' The column is i Mod 15 and the row Int(i / 15), shifted up one row. Example: i = 17
            ' gives column 2, row 1, so (64, 0); i = 0 sits at (0, -32).
            back(i).Location = New Size((i - Int(i / 15) * 15) * 32, (Int(i / 15) - 1) * 32)
        Next i
        For i = 0 To 255 - 1
            If map(i) = 0 Then
                back(i).Image = My.Resources.宇宙
            ElseIf map(i) = 1 Then
                back(i).Image = My.Resources.星空
            ElseIf map(i) = 2 Then
                back(i).Image = My.Resources.パネル
            End If
            ' The back boxes are never added to Controls; they only carry each tile's image and
            ' position for the painting loop.
            back(i).Size = back(i).Image.Size
            back(i).Visible = False

        Next
        bmp = My.Resources.milkyws
        For i = 0 To 255 - 1
            bmp_back = back(i).Image
            w = bmp_back.Size.Width
            h = bmp_back.Size.Height
            ' Copies a tile pixel by pixel and skips pixels outside the bitmap. Kinds 0 and 1
            ' paint nothing, so the resource image shows through there.
            For x = 0 To w - 1
                For y = 0 To h - 1
                    If back(i).Location.X + x >= 0 And back(i).Location.Y + y >= 0 Then
                        If (back(i).Location.X + x < bmp.Size.Width) And (back(i).Location.Y + y < bmp.Size.Height) Then
                            If (map(i) = 0) Or (map(i) = 1) Then
                                col = Color.Transparent
                            Else
                                col = bmp_back.GetPixel(x, y)
                                bmp.SetPixel(back(i).Location.X + x, back(i).Location.Y + y, col)
                            End If
                        End If
                    End If
                Next y
            Next x
        Next i
        ' Both halves start with the same image, p2 one height above p1, matching the positions
        ' GameTime sets.
        p1.Image = bmp
        p1.BackColor = Color.Transparent
        p1.Size = bmp.Size
        p1.Location = New System.Drawing.Size(0, 0)
        p2.Image = bmp
        p2.BackColor = Color.Transparent

        p2.Size = bmp.Size
        p2.Location = New System.Drawing.Size(0, 0 - bmp.Size.Height)
        milky = False
    End Sub
    ''' <summary>
    ''' Moves enemies min to max by one tick of pattern enemy_table, using each sprite's Tag as its
    ''' state. The parameters shadow the fields of the same names. Hidden enemies are moved too, and
    ''' hiding is how a pattern ends an enemy's run.
    ''' </summary>
    Public Sub ZakoMove(ByVal enemy_table As Integer, ByRef zako() As PictureBox, ByVal min As Integer, ByVal max As Integer)
        Dim z As Integer
        Dim sw As Integer
        Dim radius As Integer


        For z = min To max
            ' Pattern 4: Tag 0 falls 12 px until on screen. Tags 1-4 move down, up, right or left
            ' by 8 px until past that edge, with a 1-in-20 chance each tick to stop. Tags 5-30 are
            ' a pause that counts up, after which a random direction 1-4 is chosen, so a pause
            ' lasts 26 ticks.
            If enemy_table = 4 Then
                If zako(z).Tag = 0 Then
                    If zako(z).Location.Y + 15 < 0 Then
                        zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 12)
                    Else
                        zako(z).Tag = 1
                    End If
                ElseIf zako(z).Tag > 0 And zako(z).Tag < 5 Then
                    If zako(z).Tag = 1 Then
                        If zako(z).Location.Y + 8 < 512 Then
                            zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 8)
                        Else
                            zako(z).Visible = False

                        End If
                    ElseIf zako(z).Tag = 2 Then
                        If zako(z).Location.Y + 32 > 0 Then
                            zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y - 8)
                        Else
                            zako(z).Visible = False
                        End If
                    ElseIf zako(z).Tag = 3 Then
                        If zako(z).Location.X + 8 < 480 Then
                            zako(z).Location = New System.Drawing.Size(zako(z).Location.X + 8, zako(z).Location.Y)
                        Else
                            zako(z).Visible = False
                        End If
                    ElseIf zako(z).Tag = 4 Then
                        If zako(z).Location.X + 32 > 0 Then
                            zako(z).Location = New System.Drawing.Size(zako(z).Location.X - 8, zako(z).Location.Y)
                        Else
                            zako(z).Visible = False
                        End If
                    End If
                    If Int(Rnd() * 20) = 0 Then zako(z).Tag = 5
                Else
                    zako(z).Tag += 1
                    If zako(z).Tag > 30 Then
                        zako(z).Tag = Int(Rnd() * 4) + 1
                    End If
                End If

            ElseIf enemy_table = 3 Then
                If zako(z).Tag = 0 Then
                    If zako(z).Location.Y + 15 < fighter.Location.Y Then
                        zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 15)
                    Else
                        zako(z).Tag = 1
                    End If
                ElseIf zako(z).Tag = 2 Then
                    If zako(z).Location.Y + 15 < 512 Then
                        zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 15)
                    Else
                        zako(z).Visible = False
                    End If

                Else
                    If Int(zako(z).Location.X / 32) <> Int(fighter.Location.X / 32) Then
                        sw = 12
                        If zako(z).Location.X > fighter.Location.X Then sw = -12
                        zako(z).Location = New System.Drawing.Size(zako(z).Location.X + sw, zako(z).Location.Y - 15)
                    Else
                        zako(z).Tag = 2
                    End If
                End If
            ElseIf enemy_table = 2 Then
                If zako(z).Tag = 0 Then

                    If zako(z).Location.Y + 15 < 256 Then
                        zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 15)
                    Else
                        zako(z).Tag = 1
                    End If
                ElseIf zako(z).Tag > 75 Then
                    If zako(z).Location.Y + 15 < 512 Then
                        zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 15)
                    Else
                        zako(z).Visible = False
                    End If
                Else
                    Dim center As New Size(208, 256)
                    radius = 176
                    zako(z).Location = New Size(center.Width + radius * Math.Cos(zako(z).Tag / 12), center.Height + radius * Math.Sin(zako(z).Tag / 12))

                    zako(z).Tag += 1
                End If
            ElseIf enemy_table = 1 Then
                If zako(z).Location.Y + 11 < 512 Then
                    zako(z).Location = New System.Drawing.Size(zako(z).Location.X + Math.Cos(zako(z).Location.Y / 32) * 16, zako(z).Location.Y + 10)
                Else
                    zako(z).Visible = False
                End If
            Else
                If zako(z).Location.Y + 12 < 512 Then
                    zako(z).Location = New System.Drawing.Size(zako(z).Location.X, zako(z).Location.Y + 12)
                Else
                    zako(z).Visible = False
                End If
            End If
        Next z
    End Sub
    ''' <summary>
    ''' Maps pattern number 0-4 to its enemy image; the Static array is built on the first call and
    ''' reused. Callers pass values from Int(Rnd() * 5).
    ''' </summary>
    Public Function GetEnemy(ByVal idx As Integer) As Bitmap

        Static r_image As Bitmap() = {My.Resources.雑魚, My.Resources.サインカーブ, My.Resources.大回転, My.Resources.エヌ, My.Resources.方向転換}

        Return r_image(idx)
    End Function
    ''' <summary>
    ''' Returns whether a pattern may fire at the current shootlevel: it fires when its table entry
    ''' is below shootlevel. Example: at shootlevel 2, only patterns 1 and 4 fire.
    ''' </summary>
    Public Function GetShoot(ByVal idx As Integer) As Boolean

        Static levels As Integer() = {2, 1, 2, 2, 0}

        GetShoot = False
        If levels(idx) < shootlevel Then
            GetShoot = True
        End If
    End Function

    ''' <summary>
    ''' Integer velocity for enemy bullets, stored in a blaster's Tag. The Object arguments are
    ''' converted to Integer on assignment, so a fractional component is rounded, and one with
    ''' magnitude below 0.5 becomes 0.
    ''' </summary>
    Public Class vector
        Public x As Integer = 0
        Public y As Integer = 0

        Public Sub New(ByVal ax As Object, ByVal ay As Object)
            x = ax
            y = ay
        End Sub
    End Class

End Class
