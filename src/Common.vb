Imports System.Globalization
Imports System.IO

Namespace Global.AP7Fun.Common

    ''' <summary>The globals that the start fills, and the common helpers.</summary>
    Public Module CommonFunc
        Public vSQL As String
        Public gOPDate As String
        Public gPOSID As String
        Public gStoreID As String
        Public gUserID As String
        Public gCalendar As String = "yyyy-MM-dd"
        Public gAmtFmt As String = "#,##0"
        Public gLOGFile As String
        Public gERRFile As String
        Public gvCustApp As String = ""
        Public gvProdAPP As String = ""
        Public gvDeductAmtCap As String = ""
        Public gsInputCustCount As String = ""
        Public gvInputCardType As String = ""

        ''' <summary>There is no translation table: the text is returned as it is.</summary>
        Public Function _T(ByVal psText As String, Optional ByVal psLang As String = "") As String
            Return psText
        End Function

        ''' <summary>Format for numbers, dates and text that holds either; empty gives "".</summary>
        Public Function FormatFS(ByVal pvValue As Object, ByVal psFormat As String) As String
            Dim ldNumber As Decimal
            If pvValue Is Nothing OrElse IsDBNull(pvValue) Then Return ""
            If TypeOf pvValue Is String Then
                If Trim(pvValue) = "" Then Return ""
                If Decimal.TryParse(pvValue, NumberStyles.Float, CultureInfo.InvariantCulture, ldNumber) Then Return Format(ldNumber, psFormat)
                If IsDate(pvValue) Then Return Format(CDate(pvValue), psFormat)
                Return pvValue
            End If
            Return Format(pvValue, psFormat)
        End Function

        ''' <summary>The number in a text; 0 when it is empty or no number.</summary>
        Public Function ValFS(ByVal pvValue As Object) As Decimal
            Dim ldNumber As Decimal
            If Decimal.TryParse("" & pvValue, NumberStyles.Float, CultureInfo.InvariantCulture, ldNumber) Then Return ldNumber
            Return CDec(Val("" & pvValue))
        End Function

        ''' <summary>The text right-aligned in piLen characters.</summary>
        Public Function FixLenRight(ByVal psText As String, ByVal piLen As Integer) As String
            Return ("" & psText).PadLeft(piLen)
        End Function

        Public Function LeftFS(ByVal psText As Object, ByVal piLen As Integer) As String
            Return Left("" & psText, piLen)
        End Function

        Public Function CVDate(ByVal pvValue As Object) As Date
            Return CDate(pvValue)
        End Function

        ''' <summary>The Chinese day of the week of a date, 日 to 六.</summary>
        Public Function CWeekDay(ByVal pvDate As Object) As String
            Return Mid("日一二三四五六", Weekday(CDate(pvDate)), 1)
        End Function

        Public Sub DoEvents()
            Application.DoEvents()
        End Sub

        Public Function FileExists(ByVal psFileName As String) As Boolean
            Return File.Exists(psFileName)
        End Function

        ''' <summary>Shows a text file in a read-only window.</summary>
        Public Sub OpenTxtFile(ByVal psFileName As String)
            Dim loForm As New Form With {.Text = psFileName, .Width = 700, .Height = 500}
            loForm.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                                  .Dock = DockStyle.Fill, .Text = File.ReadAllText(psFileName)})
            loForm.Show()
        End Sub

        ''' <summary>Appends a timed line to gLOGFile.</summary>
        Public Sub WriteLog(ByVal psMessage As String)
            File.AppendAllText(gLOGFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & psMessage & vbCrLf)
        End Sub

        Public Sub DisplblMsg(ByVal poLabel As Label, ByVal psMessage As String, Optional ByVal piMode As Integer = 0)
            poLabel.Text = psMessage
        End Sub
    End Module

    Public Class App
        Private Shared ReadOnly Property ExeFile As String
            Get
                Return GetType(App).Assembly.Location
            End Get
        End Property

        ''' <summary>The program file's name without extension.</summary>
        Public Shared ReadOnly Property EXEName As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(ExeFile)
            End Get
        End Property

        ''' <summary>The program file's date.</summary>
        Public Shared ReadOnly Property UpdateDate As String
            Get
                Return Format(File.GetLastWriteTime(ExeFile), "yyyy-MM-dd HH:mm:ss")
            End Get
        End Property

        ''' <summary>The folder of the program file, where the log and error files lie.</summary>
        Public Shared ReadOnly Property Path As String
            Get
                Return IO.Path.GetDirectoryName(ExeFile)
            End Get
        End Property
    End Class

End Namespace
