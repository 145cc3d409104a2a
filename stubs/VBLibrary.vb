' Stand-in for VBLibrary, the VB6 migration support library: the VB6 functions that the migrated
' code calls, handing on to Microsoft.VisualBasic where it has them.
Imports System.IO

Namespace VBLibrary

    ''' <summary>Names the VB6 class (its ProgId) that a migrated class came from.</summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class VB6ObjectAttribute
        Inherits Attribute
        Public ReadOnly Property ProgId As String

        Public Sub New(ByVal progId As String)
            Me.ProgId = progId
        End Sub
    End Class

    Public Module VisualBasic6_Support
        ''' <summary>The support library needs no start-up here: nothing is left to set up.</summary>
        Public Sub EnsureVB6LibraryInitialization()
        End Sub
    End Module

    Public Class VB6Methods
        ''' <summary>
        ''' VB6 Format. In a date's format "m" is the month, as in "dd/mm/yyyy", and "/" stands as
        ''' written; a number's "0" and "#" placeholders mean what they mean in .NET.
        ''' </summary>
        Public Shared Function Format6(ByVal Expression As Object, ByVal Style As String, ByVal DayOfWeek As Integer, ByVal WeekOfYear As Integer) As String
            If TypeOf Expression Is DateTime Then Return CDate(Expression).ToString(Style.Replace("m", "M").Replace("/", "\/"))
            Return Strings.Format(Expression, Style)
        End Function

        Public Shared Function IsDate6(ByVal Expression As Object) As Boolean
            Return Information.IsDate(Expression)
        End Function

        ''' <summary>The file's name when PathName names a file that exists, "" otherwise.</summary>
        Public Shared Function Dir6(ByVal PathName As String, ByVal Attributes As FileAttribute) As String
            If File.Exists(PathName) Then Return Path.GetFileName(PathName)
            Return ""
        End Function

        ''' <summary>A library has no window messages of its own to let through.</summary>
        Public Shared Sub DoEvents6()
        End Sub

        ''' <summary>No one is there to answer a message box: the message goes to standard error and OK is the answer.</summary>
        Public Shared Function MsgBox6(ByVal Prompt As Object, ByVal Buttons As MsgBoxStyle, ByVal Title As Object) As MsgBoxResult
            Console.Error.WriteLine(Title & ": " & Prompt)
            Return MsgBoxResult.Ok
        End Function
    End Class

    Public Class VB6VariantMethods
        ''' <summary>True for a database NULL, which VB6 held as Null.</summary>
        Public Shared Function IsNull6(ByVal Expression As Object) As Boolean
            Return TypeOf Expression Is DBNull
        End Function
    End Class

    Public Class VB6ArrayMethods
        Public Shared Sub Erase6(Of T)(ByRef Arr As T())
            Arr = Nothing
        End Sub

        Public Shared Function UBound6(ByVal Arr As Array, ByVal Rank As Integer) As Integer
            Return Information.UBound(Arr, Rank)
        End Function
    End Class

    Public Class VB6FileMethods
        Public Shared Function FreeFile6(ByVal Dummy As Integer) As Short
            Return CShort(FileSystem.FreeFile())
        End Function

        Public Shared Sub FileOpen6(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode, ByVal Access As OpenAccess, ByVal Share As OpenShare, ByVal RecordLength As Integer)
            FileSystem.FileOpen(FileNumber, FileName, Mode, Access, Share, RecordLength)
        End Sub

        Public Shared Sub FilePut6(ByVal FileNumber As Integer, ByVal Value As Array, ByVal RecordNumber As Long, ByVal ArrayIsDynamic As Boolean, ByVal StringIsFixedLength As Boolean)
            FileSystem.FilePut(FileNumber, Value, RecordNumber, ArrayIsDynamic, StringIsFixedLength)
        End Sub

        Public Shared Sub FileClose6(ByVal ParamArray FileNumbers As Integer())
            FileSystem.FileClose(FileNumbers)
        End Sub
    End Class

    Public Class VB6Support
        ''' <summary>A copy of the array; anything else, such as a NULL, raises an error.</summary>
        Public Shared Function CloneArray6(ByVal Source As Object) As Object
            Return CType(Source, Array).Clone()
        End Function
    End Class

End Namespace
