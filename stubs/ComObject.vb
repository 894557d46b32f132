' Base of the Office stand-ins that WordReplacer releases with Marshal.ReleaseComObject (the Excel
' and Word Application, Workbooks, Workbook, Sheets and Worksheet). There is no COM here, and under
' Mono that call throws ArgumentException ("Value must be a Com object") for a plain managed object.
' A class that inherits this ComImport class and, in its own Shared Sub New, registers NewUnknown
' with ExtensibleClassFactory.RegisterObjectCreationCallback is a COM object to Mono: New works,
' its methods and properties work, Marshal.IsComObject is True and ReleaseComObject returns 0.
' Such a class takes no late-bound calls, and a public field of it can't be assigned from outside,
' so its members are properties. Mono prints "cant resolve internal call to ...::.ctor" and an
' "out of sync" warning on stdout once per class, then goes on correctly.
Imports System.Runtime.InteropServices

Namespace Stubs

    <ComImport(), Guid("f5710bb2-cd6e-4aab-864d-fe231c20d5f9")> _
    Public Class ComObject
    End Class

    Friend Module ComObjectFactory
        ' Gives each new object an IUnknown of its own to stand behind it.
        Friend Function NewUnknown(ByVal aggregator As IntPtr) As IntPtr
            Return Marshal.GetIUnknownForObject(New Object)
        End Function
    End Module

End Namespace
