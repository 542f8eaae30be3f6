' Does interval arithmetic on fuzzy membership functions, plus the shared state and text helpers
' the forms use. ACut turns a CFuzzyMem into an IA interval at a given alpha level. FADD, FSUB,
' FMUL, FDIV and FEXP combine such intervals, and each sends its result through ZCHK, which clamps
' magnitudes and keeps a <= b. CheckFuzzy validates "f(type;p1;p2;...)" text, GetFM parses it, and
' Fz2Str writes it back. Main opens the main form, first loading a project if the command line
' names an existing file.
Option Strict Off
Option Explicit On 
Friend Module MCompro

  ' Global variables
  Public frm_main As FMain
  Public frm_view As FViewDM
  Public fval_ret As New CFuzzyMem
  Public nval_ret As Single
  Public fcnt_data As Integer = 0

  ' Differentiation
  Public cnt_al As Integer = 0
  Public cnt_cr As Integer = 0
  Public cnt_pr As Integer = 0
  
  ' Constant
  Public Const NOS_FPLOT As Integer = 25
  Public Const ALP_CUTS As Integer = 51
  Public Const Q_PAR As Single = 2.0F
  Public Const REPL_ZERO As Single = 0.000001F
  Public Const REPL_INFN As Single = 1000000.0F

  ' Global variables
  Public gQPar As Single
  ''' <summary>
  ''' Holds the alpha level from the latest ACut call; only ACut writes it.
  ''' </summary>
  Dim a_cut As Single

  ' Max. replacement, interval (added 19.01.1999)
  Public Structure IA
      Dim a As Double
      Dim b As Double
  End Structure

  Public Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" (ByVal lpszShortPath As String, ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer

  ''' <summary>
  ''' Each bound is clamped on its own: nonzero magnitudes below REPL_ZERO become ±REPL_ZERO and
  ''' values beyond ±REPL_INFN are capped, so a=3e-7 becomes 1e-6 and b=2e6 becomes 1e6. An exact 0
  ''' is neither &gt; 0 nor &lt; 0, so it stays 0.
  ''' </summary>
  Public Function ZCHK(ByVal fin As IA) As IA
    Dim iat As IA
    Dim fin_a, fin_b As Double

    fin_a = fin.a
    fin_b = fin.b

    ' Max. replacement is checked
    If fin_a > 0 And Math.Abs(fin_a) < REPL_ZERO Then
      fin_a = REPL_ZERO
    ElseIf fin_a < 0 And Math.Abs(fin_a) < REPL_ZERO Then
      fin_a = -REPL_ZERO
    ElseIf fin_a > REPL_INFN Then
      fin_a = REPL_INFN
    ElseIf fin_a < -REPL_INFN Then
      fin_a = -REPL_INFN
    End If
    If fin_b > 0 And Math.Abs(fin_b) < REPL_ZERO Then
      fin_b = REPL_ZERO
    ElseIf fin_b < 0 And Math.Abs(fin_b) < REPL_ZERO Then
      fin_b = -REPL_ZERO
    ElseIf fin_b > REPL_INFN Then
      fin_b = REPL_INFN
    ElseIf fin_b < -REPL_INFN Then
      fin_b = -REPL_INFN
    End If
    ' An inverted interval collapses to a point at a rather than being swapped, so [3, 1] becomes
    ' [3, 3].
    If fin_b < fin_a Then fin_b = fin_a
    iat.a = fin_a
    iat.b = fin_b

    Return (iat)
  End Function

  Public Function FADD(ByVal f1 As IA, ByVal f2 As IA) As IA
    Dim iat As IA
    iat.a = f1.a + f2.a
    iat.b = f1.b + f2.b
    Return (ZCHK(iat))
  End Function

  Public Function FSUB(ByVal f1 As IA, ByVal f2 As IA) As IA
    Dim iat As IA
    ' Subtraction pairs each bound with the opposite bound of f2, so [1,2] - [0.5,3] gives [-2,
    ' 1.5].
    iat.a = f1.a - f2.b
    iat.b = f1.b - f2.a
    Return (ZCHK(iat))
  End Function

  Public Function FMUL(ByVal f1 As IA, ByVal f2 As IA) As IA
    Dim iat As IA
    ' Bounds are the min and max of the four corner products, as signs may differ.
    iat.a = Math.Min(Math.Min(f1.a * f2.a, f1.a * f2.b), Math.Min(f1.b * f2.a, f1.b * f2.b))
    iat.b = Math.Max(Math.Max(f1.a * f2.a, f1.a * f2.b), Math.Max(f1.b * f2.a, f1.b * f2.b))
    Return (ZCHK(iat))
  End Function

  Public Function FDIV(ByVal f1x As IA, ByVal f2x As IA) As IA
    Dim iat As IA
    Dim f1, f2 As IA
    f1 = ZCHK(f1x)
    f2 = ZCHK(f2x)

    ' Lower is divided by the divisor's upper and upper by its lower, as in [2,4] / [1,2] = [1,4].
    ' A divisor bound of exactly 0 gives an infinite Double, which the final ZCHK caps at
    ' REPL_INFN.
    iat.a = f1.a / f2.b
    iat.b = f1.b / f2.a

    Return (ZCHK(iat))
  End Function

  Public Function FEXP(ByVal f1x As IA, ByVal f2x As IA) As IA
    Dim iat As IA
    Dim f1, f2 As IA
    Dim i As Integer
    Dim fmax, fmin As Single
    Dim fcal(3) As Single
    Dim ac As Single

    ac = a_cut
    f1 = ZCHK(f1x)
    f2 = ZCHK(f2x)
    ' All four base/exponent corner powers are taken and rounded to Single, and their min and max
    ' form the result.
    fcal(0) = CSng(f1.a ^ f2.a)
    fcal(1) = CSng(f1.b ^ f2.b)
    fcal(2) = CSng(f1.a ^ f2.b)
    fcal(3) = CSng(f1.b ^ f2.a)
    ' The running max starts at the smallest Single and the min at the largest, so the first
    ' corner value replaces both.
    fmax = System.Single.MinValue
    fmin = System.Single.MaxValue
    For i = 0 To 3
      If fcal(i) < fmin Then
        fmin = fcal(i)
      End If
      If fcal(i) > fmax Then
        fmax = fcal(i)
      End If
    Next

    iat.a = fmin
    iat.b = fmax
    Return (ZCHK(iat))
  End Function

  ''' <summary>
  ''' Records ac in a_cut, then gives the interval where the membership is at least ac for the type
  ''' in FIndex. For triangular FP1=0, FP2=2, FP3=6 and ac=0.5 the result is [1, 4]. An FIndex
  ''' outside 0-7 returns the default [0, 0].
  ''' </summary>
  Public Function ACut(ByVal ff As CFuzzyMem, ByVal ac As Single) As IA
    Dim temp As IA
    a_cut = ac
    Select Case ff.FIndex
      Case 0  ' crispval
        temp.a = ff.FP1
        temp.b = ff.FP1
      Case 1  ' triangular
        temp.a = ff.FP1 + ac * (ff.FP2 - ff.FP1)
        temp.b = ff.FP3 - ac * (ff.FP3 - ff.FP2)
      Case 2  ' trapezoidal
        temp.a = ff.FP1 + ac * (ff.FP2 - ff.FP1)
        temp.b = ff.FP4 - ac * (ff.FP4 - ff.FP3)
      Case 3  ' gauss
        If ac <= 0.001 Then
          temp.a = ff.FP1
          temp.b = ff.FP2
        Else
          Dim ua, ub, uc As Single
          ua = ff.FP1
          ub = ff.FP2
          uc = (ub + ua) / 2
          Dim ld As Single
          ' ld is picked so that the Gaussian falls to 0.001 at FP1 and FP2, half the width from
          ' the centre. The cut half-width is then sqrt(-2·ld²·ln ac), and ac at or below 0.001
          ' returns the full span.
          ld = CSng((ub - ua) / ((-8 * Math.Log(0.001)) ^ 0.5))
          temp.a = uc - Math.Pow(-2 * (Math.Pow(ld, 2)) * Math.Log(ac), 0.5)
          temp.b = uc + Math.Pow(-2 * (Math.Pow(ld, 2)) * Math.Log(ac), 0.5)
        End If
      Case 4  ' sigmoid10
        If ac <= 0.001 Then
          temp.a = ff.FP1
          temp.b = ff.FP2
        ElseIf ac >= 0.999 Then
          temp.a = ff.FP2
          temp.b = ff.FP2
        Else
          Dim ua, ub, uc, beta As Single
          ua = ff.FP1
          ub = ff.FP2
          uc = (ub + ua) / 2
          ' beta grows as the width ub-ua shrinks. temp.a solves 1/(1+exp(-beta(x-uc))) = ac, so
          ' ac=0.5 gives ln(1)=0 and temp.a=uc.
          beta = CSng(13.81351 / (ub - ua))
          temp.a = uc + (-1 / beta) * Math.Log((1 - ac) / ac)
          temp.b = ff.FP2
        End If
      Case 5  ' sigmoid01
        If ac <= 0.001 Then
          temp.a = ff.FP1
          temp.b = ff.FP2
        ElseIf ac >= 0.999 Then
          temp.a = ff.FP1
          temp.b = ff.FP1
        Else
          Dim ua, ub, uc, beta As Single
          ua = ff.FP1
          ub = ff.FP2
          uc = (ub + ua) / 2
          beta = CSng(13.81351 / (ub - ua))
          temp.a = ff.FP1
          ' The decreasing mirror of the case above: the upper bound solves 1/(1+exp(beta(x-uc)))
          ' = ac, and the lower bound stays at FP1.
          temp.b = uc + (1 / beta) * Math.Log((1 - ac) / ac)
        End If
      Case 6  ' cut_left
        ' cut_left rises linearly from FP1 to FP2, and cut_right below falls linearly from FP1 to
        ' FP2.
        temp.a = ff.FP1 + ac * (ff.FP2 - ff.FP1)
        temp.b = ff.FP2
      Case 7  ' cut_right
        temp.a = ff.FP1
        temp.b = ff.FP2 - ac * (ff.FP2 - ff.FP1)
    End Select
    Return (temp)
  End Function

  <STAThread()> _
  Public Sub Main()
    Dim cmd_line As String
    Dim fmain_new As New FMain
    frm_main = fmain_new
    gQPar = Q_PAR
    cmd_line = Command()
    If cmd_line <> "" Then
      Dim finfo As New System.IO.FileInfo(cmd_line)
      If finfo.Exists Then
        fmain_new.GetProjectData(GetLongName(finfo.FullName))
      End If
    End If
    fmain_new.ShowDialog()
  End Sub

  ''' <summary>
  ''' The ANSI API fills a 255-space buffer and returns the number of characters written, and Left
  ''' keeps just those. A failed call returns 0, so the result is an empty string.
  ''' </summary>
  Function GetLongName(ByVal sShortFileName As String) As String
    Dim lResult As Long
    Dim sLongFileName As String
    Dim iLen As Integer
    sLongFileName = Space(255)
    iLen = Len(sLongFileName)
    lResult = GetLongPathName(sShortFileName, sLongFileName, iLen)
    GetLongName = Left(sLongFileName, CInt(lResult))
  End Function

  ''' <summary>
  ''' Paths of four or more parts keep the drive, the last folder and the file name, so
  ''' "C:\a\b\c\f.dat" shows as "C:\...\c\f.dat". Shorter paths are returned unchanged.
  ''' </summary>
  Public Function DirDisplyName(ByVal data_file As String) As String
    Dim dirdisp As String
    Dim str_blk() As String
    str_blk = data_file.Split(CChar("\"))
    If str_blk.Length > 3 Then
      dirdisp = str_blk(0) & "\...\" & str_blk(str_blk.Length - 2) & "\" & str_blk(str_blk.Length - 1)
    Else
      dirdisp = data_file
    End If
    Return dirdisp
  End Function

  Public Function NullFM(ByVal nval As Single) As CFuzzyMem
    Dim fm As New CFuzzyMem(0, nval, 0, 0, 0)
    Return fm
  End Function

  Public Function NullFM() As CFuzzyMem
    Dim fm As New CFuzzyMem(0, 0, 0, 0, 0)
    Return fm
  End Function

  ''' <summary>
  ''' Takes the text between the first "(" and the first ")" and splits it on ";". The first field
  ''' selects the type, and parameters the type does not use are set to 0. Input is expected to have
  ''' passed CheckFuzzy first, because too few fields throw an index error. An index outside 1-7
  ''' returns a default CFuzzyMem, and type 0 is never parsed.
  ''' </summary>
  Public Function GetFM(ByVal fstr As String) As CFuzzyMem
    Dim fm As New CFuzzyMem
    Dim indxmf, indxml As Integer
    indxml = fstr.IndexOf("(", 0)
    indxmf = fstr.IndexOf(")", 0)
    Dim fmr As String = fstr.Substring(indxml + 1, indxmf - indxml - 1)
    Dim str_blk() As String = fmr.Split(CChar(";"))
    Dim ind As Integer = CInt(str_blk(0))
    Select Case ind
      Case 1
        fm.FIndex = 1
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = CSng(str_blk(3))
        fm.FP4 = 0
      Case 2
        fm.FIndex = 2
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = CSng(str_blk(3))
        fm.FP4 = CSng(str_blk(4))
      Case 3
        fm.FIndex = 3
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = 0
        fm.FP4 = 0
      Case 4
        fm.FIndex = 4
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = 0
        fm.FP4 = 0
      Case 5
        fm.FIndex = 5
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = 0
        fm.FP4 = 0
      Case 6
        fm.FIndex = 6
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = 0
        fm.FP4 = 0
      Case 7
        fm.FIndex = 7
        fm.FP1 = CSng(str_blk(1))
        fm.FP2 = CSng(str_blk(2))
        fm.FP3 = 0
        fm.FP4 = 0
    End Select
    Return fm
  End Function

  ''' <summary>
  ''' Returns the type index 1-7 for well-formed text and -1 otherwise. All spaces are removed, a
  ''' leading f or F and a ")" after the "(" are required, and every field must be numeric. For
  ''' example "F(1; 0;2;6)" returns 1.
  ''' </summary>
  Public Function CheckFuzzy(ByVal fin As String) As Integer
    Dim indxmf, indxml As Integer
    Dim fm_str As String
    fm_str = fin.Trim.Replace(" ", "")
    If fm_str.Length = 0 Then
      Return -1
    End If
    If Not (fm_str.Substring(0, 1) = "f" Or fm_str.Substring(0, 1) = "F") Then
      Return -1
    End If
    indxml = fm_str.IndexOf("(", 0)
    If indxml < 0 Then
      Return -1
    End If
    indxmf = fm_str.IndexOf(")", indxml)
    If indxmf < 0 Then
      Return -1
    End If
    Dim fmr As String = fm_str.Substring(indxml + 1, indxmf - indxml - 1)
    Dim str_blk() As String = fmr.Split(CChar(";"))
    If str_blk.Length < 3 Then
      Return -1
    End If
    Dim i As Integer
    For i = 0 To str_blk.Length - 1
      If Not IsNumeric(str_blk(i)) Then
        Return -1
      End If
    Next
    If Not (CDbl(str_blk(0)) = 1 Or CDbl(str_blk(0)) = 2 Or CDbl(str_blk(0)) = 3 Or _
            CDbl(str_blk(0)) = 4 Or CDbl(str_blk(0)) = 5 Or CDbl(str_blk(0)) = 6 Or CDbl(str_blk(0)) = 7) Then
      Return -1
    End If
    ' Triangular needs three parameters and trapezoidal four; every other type needs just the two
    ' already guaranteed by the three-field check.
    If CDbl(str_blk(0)) = 1 And str_blk.Length < 4 Then
      Return -1
    End If
    If CDbl(str_blk(0)) = 2 And str_blk.Length < 5 Then
      Return -1
    End If
    If CDbl(str_blk(0)) = 3 And str_blk.Length < 3 Then
      Return -1
    End If
    If CDbl(str_blk(0)) = 4 And str_blk.Length < 3 Then
      Return -1
    End If
    If CDbl(str_blk(0)) = 5 And str_blk.Length < 3 Then
      Return -1
    End If
    If CDbl(str_blk(0)) = 6 And str_blk.Length < 3 Then
      Return -1
    End If
    If CDbl(str_blk(0)) = 7 And str_blk.Length < 3 Then
      Return -1
    End If
    Return CInt(str_blk(0))
  End Function

  ''' <summary>
  ''' Always writes all four parameters, so a triangular value gives "f(1;0;2;6;0)". GetFM reads
  ''' only the fields its type needs and ignores the extra zeros.
  ''' </summary>
  Public Function Fz2Str(ByVal fmem As CFuzzyMem) As String
    Dim fr As String
    fr = "f(" + CStr(fmem.FIndex) + ";" + CStr(fmem.FP1) + ";" + CStr(fmem.FP2) + _
          ";" + CStr(fmem.FP3) + ";" + CStr(fmem.FP4) + ")"
    Return fr
  End Function

End Module
