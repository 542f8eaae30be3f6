Imports System.IO

Module MLinpro
    Public frm_main As FMain
    Public frm_ftest As Ftest
    Public frm_sens As FSens
    Public Const PREC As Single = 0.000001 'epsilon used for comparing single values
    Public Const NITER As Integer = 50      'maximum number of iterations default setting
    Public prec_set As Single             'precision setting
    Public nit_set As Integer              '# of iterations setting
    Public Const BM As Single = 1000000     'big number for function value
    Public fcnt_data As Integer = 0       'active data display form count
    Public ncnt_var As Integer = 0          'active var count

    Sub Main()
        Dim frmx As FMain
        Dim tcmd As String
        Dim pcmd As FileInfo

        frmx = New FMain
        frm_main = frmx
        tcmd = Command() 'project file
        If tcmd <> "" Then
            pcmd = New FileInfo(tcmd)
            If pcmd.Exists Then
                ' A path given on the command line may be in short form, so it is expanded before
                ' the project is loaded. A missing file is skipped and the main form opens without
                ' loading a project.
                frmx.GetProjectData(GetLongName(pcmd.FullName))
            End If
        End If

        ' ShowDialog blocks until the main form closes, after which Main returns and the program
        ' ends.
        frmx.ShowDialog()

    End Sub

    Function DirDisplyName(ByVal data_file As String) As String
        Dim pp, sp As String
        Dim spa() As String

        sp = data_file

        ' Shortens deep paths to the drive, last folder and file name. For example,
        ' "C:\a\b\c\f.lp" splits into five parts and is shown as "C:\...\c\f.lp". Paths of three
        ' parts or fewer are returned unchanged.
        spa = sp.Split("\")
        If spa.Length > 3 Then
            pp = spa(0) + "\...\" + spa(spa.Length - 2) + "\" + spa(spa.Length - 1)
        Else
            pp = data_file
        End If

        DirDisplyName = pp

    End Function

    ''' <summary>
    ''' Returns an empty string when the conversion fails, because the API then reports a length of
    ''' 0.
    ''' </summary>
    Public Function GetLongName(ByVal sShortFileName As String) As String

        Dim lLongLen As Integer
        Dim lShortLen As Long
        Dim sLongFileName As String

        'Pad the string with spaces.
        sLongFileName = Space(255)

        'Get the length of the pasted value.
        lLongLen = Len(sLongFileName)

        'Get the actual long name.  This function sets it into
        'lpszLongPath, but it also returns the string length
        'so we can trim the string down a bit in the assignment.
        lShortLen = GetLongPathName(sShortFileName, sLongFileName, lLongLen)

        'Now trim the value before assigning the long name.
        GetLongName = Left(sLongFileName, lShortLen)

    End Function

    Declare Function GetLongPathName Lib "kernel32" Alias _
    "GetLongPathNameA" (ByVal lpszShortPath As String, _
    ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer

    Public Function IsProperVarName(ByVal vname As String) As Boolean
        Dim v_upper As String
        Dim vlen As Integer
        v_upper = vname.ToUpper

        ' "Z" and the prefixes below are compared after ToUpper, so user names cannot take them in
        ' any letter case.
        If v_upper = "Z" Then
            IsProperVarName = False
            Exit Function
        End If

        vlen = v_upper.Length
        ' The length check keeps Substring(0, 4) from throwing on names shorter than four
        ' characters.
        If vlen > 3 Then 'check prefixes
            If v_upper.Substring(0, 4) = "SPV_" Or v_upper.Substring(0, 4) = "SLV_" Or v_upper.Substring(0, 4) = "AFV_" Then
                IsProperVarName = False
                Exit Function
            End If
        End If

        IsProperVarName = True
    End Function

End Module
