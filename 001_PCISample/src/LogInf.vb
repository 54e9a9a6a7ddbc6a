' Prints the text box contents of this form and keeps a shared default instance of it. The print
' button copies the text into Module1's print fields, and Module1.pd_PrintPage lays that text out
' page by page.
Option Strict Off
Option Explicit On 
Imports System.Drawing.Printing

Friend Class LogInf
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As LogInf
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        ' This instance becomes the default only in two cases: DefInstance is creating it, or the
        ' program's entry point is declared in this form. Any exception from that check is
        ' swallowed.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As LogInf
        Get
            ' A default form that has been disposed, for example after Command7 closes it, is
            ' replaced by a new one here.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New LogInf()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As LogInf)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        DefInstance.Close()
    End Sub

    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        printText = Text1.Text
        ' Position 0 makes pd_PrintPage normalize line breaks on the first page. Print raises
        ' PrintPage for every page before it returns, so the font can be disposed afterwards.
        printPosition = 0
        printFont = New Font("MS Pゴシック", 9)
        Dim pd As PrintDocument = New PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        pd.Print()
        pd.Dispose()
        printFont.Dispose()

    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged

    End Sub
End Class
