''' <summary>
''' One value at a point of a section: X along the line, Y the pseudo-depth level.
''' </summary>
Public Class Pointvalue
    Public X As Single
    Public Y As Single
    Public Value As Single
End Class

''' <summary>
''' Inverse-distance gridding: grid step, search radius, distance power and neighbour count.
''' </summary>
Public Class GridParam
    Public stepV As Single
    Public radius As Single
    Public power As Single
    Public noNeighbors As Integer
End Class

''' <summary>
''' Switch-box grid state. The column indices follow the headers of SetupDataGridView:
''' SB#, Group, noR, E1, E2, R1, R2, flip, E3, E4, R3, R4, flip.
''' </summary>
Public Class commonParam
    Public noSB As Integer = 1
    Public SBloaded As Boolean = False
    Public DCworkloaded As Boolean = False
    Public IPworkloaded As Boolean = False
    Public cGroup As Integer = 1
    Public cnoR As Integer = 2
    Public cE1 As Integer = 3
    Public cE2 As Integer = 4
    Public cR1 As Integer = 5
    Public cR2 As Integer = 6
    Public cflip1 As Integer = 7
    Public cE3 As Integer = 8
    Public cE4 As Integer = 9
    Public cR3 As Integer = 10
    Public cR4 As Integer = 11
    Public cflip2 As Integer = 12
End Class
