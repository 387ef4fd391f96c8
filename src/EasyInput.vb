Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Gates the forwarding of Excel selection changes to a shared dialog behind a module-level flag.
''' Init and Stop clear the flag and Start sets it. SelectionChange passes the sheet and range on to
''' the dialog only while the flag is set.
''' </summary>
Module EasyInput

    Public g_EasyInputDlg As EasyInputDlg = Nothing
    ''' <summary>
    ''' Starts False, so selection events are ignored until EasyInput_Start runs.
    ''' </summary>
    Private m_bEasyInputEnabled As Boolean = False
    Public Function isEasyInputEnabled() As Boolean
        Return m_bEasyInputEnabled
    End Function

    Public Sub EasyInput_Init()
        m_bEasyInputEnabled = False
    End Sub
    Public Sub EasyInput_Start()
        m_bEasyInputEnabled = True

    End Sub
    Public Sub EasyInput_Stop()
        m_bEasyInputEnabled = False
    End Sub
    Public Sub EasyInput_SelectionChange(ByVal sh As Object, ByVal target As Excel.Range)
        If m_bEasyInputEnabled Then


            ' A missing or disposed dialog turns the feature off. EasyInput_Start must be called
            ' again after a new dialog is created.
            If g_EasyInputDlg Is Nothing Then
                m_bEasyInputEnabled = False
                Exit Sub
            End If
            If g_EasyInputDlg.IsDisposed Then
                m_bEasyInputEnabled = False
                Exit Sub
            End If
            g_EasyInputDlg.SelectChange(sh, target)



        End If

    End Sub


End Module
