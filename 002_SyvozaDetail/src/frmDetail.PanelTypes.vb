' Declares the nested types the detail form uses to fill its panels with data loaded in the
' background. cPanelHandler binds one host Panel to a BackgroundWorker. A caller starts the
' worker, keeps the resulting DataView and query on the handler, and then shows a panel control, a
' no-data message or an error message in that panel. Clear empties the panel again before reuse.
' The enums name positions, elements, infos and queries, while cInfoData and panelOpt only carry
' values.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports Syvoza.slCommun
Imports Syvoza.slStat
Imports C1.Win.C1FlexGrid
Partial Public Class frmDetail
    Inherits Syvoza.slCommun.frmMain

#Region "Members"


    ''' <summary>
    ''' Owns what is shown inside one host Panel; the Panel and worker come from the caller, while
    ''' the shown control and the error label are managed here.
    ''' </summary>
    Private Class cPanelHandler
        Private thePanel As Panel
        Private WithEvents thePanelControl As ucBasePanelControl
        Private theDv As DataView
        Private theQuery As SupportedQueries = SupportedQueries.None
        Private theWorker As BackgroundWorker
        Private theTimer As Timer
        ''' <summary>
        ''' Created once and shared by DisplayNoData and DisplayError, which only change its text;
        ''' Clear takes it out of the panel again.
        ''' </summary>
        Private errorLabel As New Label
        Public Sub New(ByVal aPanel As Panel, ByVal aWorker As BackgroundWorker)
            thePanel = aPanel
            theWorker = aWorker

            errorLabel.Font = New Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            errorLabel.ForeColor = Color.Red
            errorLabel.Dock = DockStyle.Fill
            errorLabel.TextAlign = ContentAlignment.MiddleCenter
        End Sub


        ''' <summary>
        ''' The query becomes the DoWork argument; RunWorkerAsync throws InvalidOperationException
        ''' while the worker is still busy, which IsBusy lets a caller test first.
        ''' </summary>
        Public Sub StartWorker(query As SupportedQueries)

            theWorker.RunWorkerAsync(query)

        End Sub

        Public Sub StartWorker()

            theWorker.RunWorkerAsync()

        End Sub

        ''' <summary>
        ''' Gives False rather than failing when the handler was built without a worker.
        ''' </summary>
        Public Function IsBusy() As Boolean
            If theWorker IsNot Nothing Then
                If theWorker.IsBusy Then
                    Return True
                End If
            End If
            Return False
        End Function
        Public Property CurrentDV As DataView
            Get
                Return theDv
            End Get
            Set(value As DataView)
                theDv = value
            End Set
        End Property

        Public Property CurrentQuery As SupportedQueries
            Get
                Return theQuery
            End Get
            Set(value As SupportedQueries)
                theQuery = value
            End Set
        End Property

        ''' <summary>
        ''' Adds the control only when one is given, then disposes and clears the stored DataView,
        ''' so CurrentDV is Nothing after every call.
        ''' </summary>
        Public Sub DisplayPanelControl(aPanelControl As ucBasePanelControl)
            thePanelControl = aPanelControl

            If thePanelControl IsNot Nothing Then
                thePanel.Controls.Add(thePanelControl)
            End If

            If Not theDv Is Nothing Then
                theDv.Dispose()
                theDv = Nothing
            End If
        End Sub

        Public Sub DisplayNoData()

            errorLabel.Text = My.Resources.TxtAucuneDonneeDisponible
            thePanel.Controls.Add(errorLabel)

        End Sub

        ''' <summary>
        ''' Passes a CRLF and the error text as the two format arguments of the resource string.
        ''' </summary>
        Public Sub DisplayError(ByVal errorStr As String)

            errorLabel.Text = String.Format(My.Resources.TxtErreurDExecution01, vbCrLf, errorStr)
            thePanel.Controls.Add(errorLabel)

        End Sub

        Public Sub RefreshPanelControl()

            If thePanelControl IsNot Nothing Then
                thePanelControl.RefreshData()
            End If

        End Sub

        ''' <summary>
        ''' The interval is in seconds and the Timer wants milliseconds, so 30 becomes 30000; the
        ''' timer starts at once.
        ''' </summary>
        Public Sub SetTimer(aTimer As Timer, interval As Integer)
            theTimer = aTimer

            theTimer.Interval = interval * 1000
            theTimer.Start()
        End Sub

        ''' <summary>
        ''' Stops the timer and drops the reference without disposing it, since the Timer came from
        ''' the caller; the shown control is disposed because the handler took it over.
        ''' </summary>
        Public Sub Clear()
            If thePanelControl IsNot Nothing Then
                thePanel.Controls.Remove(thePanelControl)
                thePanelControl.Dispose()
                thePanelControl = Nothing
            End If

            If theTimer IsNot Nothing Then
                theTimer.Stop()
                theTimer = Nothing
            End If

            If thePanel.Controls.Contains(errorLabel) Then
                thePanel.Controls.Remove(errorLabel)
            End If

            ' Resetting to None marks the handler as having no query.
            theQuery = SupportedQueries.None

        End Sub


    End Class

    ''' <summary>
    ''' Holds one info entry: its label text, a data type string and a column index.
    ''' </summary>
    Private Class cInfoData
        Public labelText As String
        Public dataType As String
        Public dataCol As Integer
        Public Sub New(ByVal label As String, ByVal dataT As String, ByVal col As Integer)
            labelText = label
            dataType = dataT
            dataCol = col
        End Sub
    End Class

    Private Enum PanelPosition
        None
        TopRight
        TopLeft
        BottomRight
        BottomLeft
    End Enum

    Private Enum QATAvailableElems
        Separator
        Operations
        Options
        Help
        TeamViewer
        StockConsult
        CaisseRech
        CaisseTB
        ReadMail
        SendMail
    End Enum

    Private Enum SupportedInfos
        nbrVentesJour
        CAJour
        ModeleMois
        ModeleSemaine
        VendeurSemaine
        CAMois
    End Enum

    ''' <summary>
    ''' None is the default value and the state Clear returns a handler to.
    ''' </summary>
    Public Enum SupportedQueries
        None
        StockFourn
        StatVenteModMois
        CaisseTBGraph
        CaisseTBGrid
    End Enum

    Public Structure panelOpt
        Public m_PanelRight As Integer
        Public m_PanelLeft As Integer
        Public m_InfoList As String
        Public m_hideTrace As Boolean
        Public m_hideLowerPanels As Boolean
    End Structure

#End Region


End Class
