' Stand-in for Microsoft Excel, driven through Microsoft.Office.Interop.Excel. Excel is a host
' program and is not rebuilt here: a workbook is a text file whose lines are the cells of one sheet
' named "Sheet1". Only the members that clsExcel_Ctrl calls. Application, Workbooks, Workbook,
' Sheets and Worksheet are COM objects to Mono through Stubs.ComObject (see there).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSearchDirection
        xlNext = 1
    End Enum

    Public Class Application
        Inherits Stubs.ComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Stubs.ComObjectFactory.NewUnknown)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks = New Workbooks
        Public Property DisplayAlerts As Boolean = True
        Public Property Visible As Boolean

        ' No process stands behind the stand-in, so there is nothing to end.
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Inherits Stubs.ComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Stubs.ComObjectFactory.NewUnknown)
        End Sub

        Public Function Open(ByVal Filename As String) As Workbook
            Return New Workbook(New Worksheet(File.ReadAllLines(Filename)))
        End Function
    End Class

    Public Class Workbook
        Inherits Stubs.ComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Stubs.ComObjectFactory.NewUnknown)
        End Sub

        Private ReadOnly xlSheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            xlSheet = sheet
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(xlSheet)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        ' Nothing is written here: the sheet's text is only saved through Worksheet.SaveAs.
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Sheets
        Inherits Stubs.ComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Stubs.ComObjectFactory.NewUnknown)
        End Sub

        Private ReadOnly xlSheets As Worksheet()

        Friend Sub New(ByVal ParamArray sheets As Worksheet())
            xlSheets = sheets
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return xlSheets.Length
            End Get
        End Property

        ' Indexed from 1, as in Excel.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Return xlSheets(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Inherits Stubs.ComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Stubs.ComObjectFactory.NewUnknown)
        End Sub

        Friend ReadOnly CellValues As String()

        Friend Sub New(ByVal cells As String())
            CellValues = cells
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return "Sheet1"
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String)
            File.WriteAllLines(Filename, CellValues)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly xlSheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            xlSheet = sheet
        End Sub

        ' A Range when a cell holds What, else Nothing.
        Public Function Find(ByVal What As Object, Optional ByVal After As Object = Nothing, _
                             Optional ByVal LookIn As Object = Nothing, Optional ByVal LookAt As Object = Nothing, _
                             Optional ByVal SearchOrder As Object = Nothing, _
                             Optional ByVal SearchDirection As XlSearchDirection = XlSearchDirection.xlNext) As Range
            For Each cell As String In xlSheet.CellValues
                If cell.Contains(CStr(What)) Then
                    Return New Range(xlSheet)
                End If
            Next
            Return Nothing
        End Function

        ' Replaces What in every cell.
        Public Function Replace(ByVal What As Object, ByVal Replacement As Object) As Boolean
            For i As Integer = 0 To xlSheet.CellValues.Length - 1
                xlSheet.CellValues(i) = xlSheet.CellValues(i).Replace(CStr(What), CStr(Replacement))
            Next
            Return True
        End Function
    End Class

End Namespace
