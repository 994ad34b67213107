Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a shown Form1 one GameTime tick at a time, and reads or sets its private state.
''' </summary>
Friend Module Game

    Function NewGame() As Form1
        Dim f As New Form1
        f.Show()
        f.Timer1.Stop()
        Return f
    End Function

    ''' <summary>
    ''' Hides every enemy and ground object and holds the waves back (boss_flag), so that only
    ''' what a test places moves and meets.
    ''' </summary>
    Sub Quiet(ByVal f As Form1)
        For Each name In {"zako", "small", "big"}
            For Each p As PictureBox In Field(f, name)
                If p IsNot Nothing Then p.Visible = False
            Next
        Next
        SetField(f, "boss_flag", True)
    End Sub

    Sub Tick(ByVal f As Form1, Optional ByVal count As Integer = 1)
        For i = 1 To count
            f.GameTime()
        Next
    End Sub

    Sub Key(ByVal f As Form1, ByVal code As Keys, ByVal down As Boolean)
        Dim handler = If(down, "OnKeyDown", "OnKeyUp")
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(code)})
    End Sub

    Function Field(ByVal f As Form1, ByVal name As String) As Object
        Return FieldInfo(name).GetValue(f)
    End Function

    Sub SetField(ByVal f As Form1, ByVal name As String, ByVal value As Object)
        FieldInfo(name).SetValue(f, value)
    End Sub

    Function Sprite(ByVal f As Form1, ByVal name As String, Optional ByVal index As Integer = -1) As PictureBox
        Dim value = Field(f, name)
        Return If(index < 0, value, value(index))
    End Function

    ''' <summary>Shows a sprite at (x, y).</summary>
    Function Place(ByVal p As PictureBox, ByVal x As Integer, ByVal y As Integer) As PictureBox
        p.Location = New Point(x, y)
        p.Visible = True
        Return p
    End Function

    Private Function FieldInfo(ByVal name As String) As FieldInfo
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function
End Module
