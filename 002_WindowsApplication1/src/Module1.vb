Partial Module Module1

#Region " constants "

    Public Const Zwart = 0
    Public Const Blauw = 1
    Public Const Groen = 2
    Public Const Cyan = 3
    Public Const Rood = 4
    Public Const Bruin = 6
    Public Const Grijsc = 7
    Public Const LBlauw = 9
    Public Const LGroen = 10
    Public Const LRood = 12
    Public Const Geel = 14
    Public Const Wit = 15

    Public Const Black = 0
    Public Const Blue = 1
    Public Const Red = 4
    Public Const Brown = 6
    Public Const Gray = 7
    Public Const LBlue = 9
    Public Const LGreen = 10
    Public Const LCyan = 11
    Public Const LRed = 12
    Public Const Magenta = 13
    Public Const Yellow = 14
    Public Const White = 15

    Private Const ENTER = 13
    Private Const TAB0 = 9
    Public Const nmesg = 30
    Private Const lightyear1 = 9.46E+12
    Private Const powerten As Double = 10000000000.0

#End Region

#Region "Variables general"

    Public Inkey As String
    Public initc As Integer
    ''' <summary>
    ''' These are declared without As, so they hold Object and arithmetic on them is late bound.
    ''' </summary>
    Public tdelta
    Public temp
    Public height1
    Public h
    Public msun
    Public mondini


    ''' <summary>
    ''' Array bounds are inclusive, so each (1000) array holds indices 0 to 1000 and star indices
    ''' must stay at or below 1000.
    ''' </summary>
    Public m(1000)
    Public vx0(1000), vy0(1000) 'velocity old
    Public x0(4000), y0(4000) 'position old
    ''' <summary>
    ''' 51 by 51 entries, indices 0 to 50 in each direction.
    ''' </summary>
    Public faa(50, 50) 'pattern acceleration in disc

    Public vx1(1000), vy1(1000) 'velocity new
    Public x1(1000), y1(1000) 'position new

    Public vvr(50) 'radial velocity array
    Public dist(50) 'distance array from grid

    ''' <summary>
    ''' Each of the four Runge Kutta stages, 0 to 3, keeps its own array per star.
    ''' </summary>
    Public kax0(1000), kay0(1000), kbx0(1000), kby0(1000) 'for 4 th order Runge Kutta method
    Public kax1(1000), kay1(1000), kbx1(1000), kby1(1000) 'for 4 th order Runge Kutta method
    Public kax2(1000), kay2(1000), kbx2(1000), kby2(1000) 'for 4 th order Runge Kutta method
    Public kax3(1000), kay3(1000), kbx3(1000), kby3(1000) 'for 4 th order Runge Kutta method

    ''' <summary>
    ''' An upper bound of 16 gives slots 0 to 16, so every colour code above (0 to 15) is a valid
    ''' index.
    ''' </summary>
    Public QBcolor(16) As System.Drawing.Color
    Public xmax, xmin, ymax, ymin
    Public Form2Width, Form2Height
    Public methode As Integer
    Public vv(50) ' black hole
    Public vv2(50)
    Public mm(50)
    Public z(50)
    Public angle0(50)
    Public v(50)

    Public target As Integer
    Public indd1
    Public corr(50)
#End Region

End Module
