' Dialog that holds two date intervals, the current period (N) and the previous one (N-1), plus an
' optional criteria filter. Date getters drop the time part. The filter's label doubles as its
' state: a fixed text means no filter, and the text is turned into an empty string when read. The
' criteria button opens a multi-criteria picker seeded with the current list.
Imports Syvoza.slReport
Public Class frmDates
    ''' <summary>
    ''' Label text that stands for "no filter"; Crit reads and writes it as an empty string.
    ''' </summary>
    Private cst_NoFilter As String = "Aucun filtrage"
    Public Property StartDateN() As Date
        Get
            ' .Date strips the time, so a stored 14:30 comes back as midnight.
            Return ucDatesN.StartDate.Date
        End Get
        Set(ByVal value As Date)
            ucDatesN.StartDate = value
        End Set
    End Property
    Public Property EndDateN() As Date
        Get
            Return ucDatesN.EndDate.Date
        End Get
        Set(ByVal value As Date)
            ucDatesN.EndDate = value
        End Set
    End Property
    Public Property StartDateNMoins1() As Date
        Get
            Return ucDatesNMoins.StartDate.Date
        End Get
        Set(ByVal value As Date)
            ucDatesNMoins.StartDate = value
        End Set
    End Property
    Public Property EndDateNMoins1() As Date
        Get
            Return ucDatesNMoins.EndDate.Date
        End Get
        Set(ByVal value As Date)
            ucDatesNMoins.EndDate = value
        End Set
    End Property
    Public Property Crit() As String
        Get
            ' Round trip: setting Crit to "" shows the no-filter text, and reading it back gives
            ' "" again.
            If lblCrit.Text = cst_NoFilter Then
                Return ""
            Else
                Return lblCrit.Text
            End If
        End Get
        Set(ByVal value As String)
            If value = "" Then
                lblCrit.Text = cst_NoFilter
            Else
                lblCrit.Text = value
            End If
        End Set
    End Property

    Private _critList As New List(Of Integer)
    Public Property CritList() As List(Of Integer)
        Get
            Return _critList
        End Get
        Set(ByVal value As List(Of Integer))
            _critList = value
        End Set
    End Property

    Private Sub btCrit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCrit.Click
        Using dlg As New frmMultiCritList

            dlg.ResultList = _critList
            ' Cancel leaves both the label and the list unchanged.
            If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' A Count of -1 from the picker means no criterion was kept, so the no-filter text is
            ' shown.
            If dlg.Count = -1 Then
                lblCrit.Text = cst_NoFilter
            Else
                lblCrit.Text = dlg.GetCritTitle
            End If
            ' Takes the picker's list as the new selection, replacing the previous one.
            _critList = dlg.ResultList
        End Using
    End Sub
End Class
