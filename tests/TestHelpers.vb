Imports System.IO
Imports System.Reflection
Imports ImageDecoration

''' <summary>
''' A fresh program database in the program folder, and clsAcc reads and writes in one line.
''' </summary>
Public Module TestDB

    Public Function DBFile() As String
        Return clsCom._GetDBFile(True, Application.StartupPath)
    End Function

    ''' <summary>Deletes the database (and the INI) and makes a new one, as the first start does.</summary>
    Public Sub NewDatabase(Optional ByVal blnMake As Boolean = True)
        Dim strINI As String = ""
        clsCom._ExistINI(strINI)
        File.Delete(strINI)
        File.Delete(DBFile())
        If blnMake Then Assert.True(clsAcc._MakeDB(clsCom._GetDBFile(False, Application.StartupPath)))
    End Sub

    Public Function SelectRows(ByVal strTable As String, Optional ByVal strWhere As String = "",
                               Optional ByVal strSort As String = "", Optional ByVal blnTemplate As Boolean = False) As DataTable
        Dim objAcc As New clsAcc With {.letSQLTable = strTable, .letSQLWhere = strWhere, .letSQLSort = strSort, .letClearDataRow = blnTemplate}
        Assert.True(objAcc._SelectSQL())
        Return objAcc.letDataTable
    End Function

    ''' <summary>Rows of a table as the file holds them (masked).</summary>
    Public Function StoredRows(ByVal strSQL As String) As DataTable
        Dim objAcc As New clsAcc With {.letSQLCommand = strSQL}
        Assert.True(objAcc._SelectSQL2())
        Return objAcc.letDataTable
    End Function

    Public Function Write(ByVal strTable As String, ByVal dtb As DataTable, ByVal fnc As Func(Of clsAcc, Boolean)) As Boolean
        Return fnc(New clsAcc With {.letSQLTable = strTable, .letDataTable = dtb})
    End Function

End Module

''' <summary>
''' Closes every modal box or dialog that opens while it lives (a WinForms timer on the test's
''' thread) and keeps "type: message" of each, the message box's text where Mono keeps it.
''' </summary>
Public Class ModalCloser
    Implements IDisposable

    Public ReadOnly Closed As New List(Of String)
    Private WithEvents m_tmr As New Timer With {.Interval = 300}

    Public Sub New()
        m_tmr.Start()
    End Sub

    Public ReadOnly Property AllText As String
        Get
            Return String.Join(vbLf, Closed)
        End Get
    End Property

    Private Sub m_tmr_Tick(sender As Object, e As EventArgs) Handles m_tmr.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.Modal Then
                Dim fld As FieldInfo = frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Closed.Add(frm.GetType.Name + ": " + If(fld Is Nothing, frm.Text, CStr(fld.GetValue(frm))))
                frm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmr.Dispose()
    End Sub

    ''' <summary>A control or tool strip item of a form or user control (the designer's members are Friend).</summary>
    Public Shared Function Item(ByVal frm As Control, ByVal strName As String) As Object
        Return frm.GetType.GetProperty(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

End Class
