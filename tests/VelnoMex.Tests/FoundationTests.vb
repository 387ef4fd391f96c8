Imports System.IO

''' <summary>The rules every job rests on: settings files, ranges read as arrays, the cipher, ribbon text, the VBA procedure list.</summary>
Public Class FoundationTests

    ''' <summary>
    ''' The file starts with a comment line and has a blank line between sections. Three writes go
    ''' to an existing key in section B, a new key in existing section A, and a new section C. All
    ''' keys must then read back, and the first line must still be the comment. GetINI returns the
    ''' given default "?" for y under B, because y exists only under A.
    ''' </summary>
    <Fact>
    Public Sub SetINI_ChangesOneKeyAndKeepsTheRestOfTheFile()
        Dim f = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        File.WriteAllLines(f, {"; note", "[A]", "x=1", "", "[B]", "x=2"})
        Assert.True(VelnoMex.FastINI.SetINI(f, "B", "x", "3"))
        Assert.True(VelnoMex.FastINI.SetINI(f, "A", "y", "4"))
        Assert.True(VelnoMex.FastINI.SetINI(f, "C", "z", "5"))
        Assert.Equal("1", VelnoMex.FastINI.GetINI(f, "A", "x", "?"))
        Assert.Equal("4", VelnoMex.FastINI.GetINI(f, "A", "y", "?"))
        Assert.Equal("3", VelnoMex.FastINI.GetINI(f, "B", "x", "?"))
        Assert.Equal("5", VelnoMex.FastINI.GetINI(f, "C", "z", "?"))
        Assert.Equal("?", VelnoMex.FastINI.GetINI(f, "B", "y", "?"))
        Assert.Equal("; note", File.ReadAllLines(f)(0))
    End Sub

    <Fact>
    Public Sub ReadRange_GivesAOneBasedArrayAlsoForOneCell_AndSelectionValidKeepsToTheUsedRange()
        ' The rows fill A1:B2 with a,1 and b,2, so B2 holds the number 2, which is read back as
        ' the Double 2.0.
        Dim h As New Host({"a", 1}, {"b", 2})
        Dim arr(,) As Object = Nothing
        ' Even a single cell is expected to come back as a two-dimensional array indexed from 1,
        ' so arr(1, 1) works on it.
        VelnoMex.ExcelHelper.ReadRange(h.Sheet.Range("B2"), arr)
        Assert.Equal(2.0, arr(1, 1))
        VelnoMex.ExcelHelper.ReadRange(h.Sheet.Range("A1:B2"), arr)
        Assert.Equal("b", arr(2, 1))
        ' A selection of A1:D9 is cut down to the used range A1:B2. A selection lying wholly
        ' outside the used range, such as F7, gives Nothing.
        h.Sel("A1:D9")
        Assert.Equal("$A$1:$B$2", VelnoMex.ExcelHelper.GetSelectionValid().Address)
        h.Sel("F7")
        Assert.Null(VelnoMex.ExcelHelper.GetSelectionValid())
    End Sub

    <Fact>
    Public Sub Simple3Des_GivesTheSameTextForTheSameInput_AndRefusesAWrongKey()
        ' Two separate instances with the same key must give the same ciphertext for the same
        ' text, so encryption has no per-call random part. Decrypting with another key must throw
        ' rather than return some other text.
        Dim a = New VelnoMex.Simple3Des("k1").EncryptData("甲乙 123")
        Assert.Equal(a, New VelnoMex.Simple3Des("k1").EncryptData("甲乙 123"))
        Assert.Equal("甲乙 123", New VelnoMex.Simple3Des("k1").DecryptData(a))
        Assert.ThrowsAny(Of Exception)(Function() New VelnoMex.Simple3Des("k2").DecryptData(a))
    End Sub

    <Fact>
    Public Sub RibbonText_IsEscaped_AndColoursAreBgr()
        ' &, <, > and double quotes each become their XML entity, and Nothing gives an empty
        ' string.
        Assert.Equal("a&amp;b &lt;c&gt; &quot;d&quot;", VelnoMex.Comm.TransferToVaildRibbonString("a&b <c> ""d"""))
        Assert.Equal("", VelnoMex.Comm.TransferToVaildRibbonString(Nothing))
        ' Colours as Long are in BGR order: red (R=255) is 255. 16711680 = 255 × 65536 sets only
        ' the third byte, which is read back as blue, giving (0, 0, 255).
        Assert.Equal(255L, VelnoMex.Comm.Color2Long(Drawing.Color.Red))
        Assert.Equal(Drawing.Color.FromArgb(0, 0, 255).ToArgb(), VelnoMex.Comm.Long2Color(16711680).ToArgb())
    End Sub

    <Fact>
    Public Sub ListProcedures_NamesEachProcedureOfAModule()
        Dim h As New Host()
        Dim comp = h.App.ActiveWorkbook.VBProject.VBComponents.Add(Microsoft.Vbe.Interop.vbext_ComponentType.vbext_ct_StdModule)
        ' The module text has an Option Explicit line and a comment line between procedures. Only
        ' the Sub, Function and Property Get names are expected, in source order.
        comp.CodeModule.AddFromString("Option Explicit" & vbLf & "Sub One()" & vbLf & "End Sub" & vbLf & "' two" & vbLf & "Function Two(x)" & vbLf & "End Function" & vbLf & "Property Get P()" & vbLf & "End Property")
        Assert.Equal({"One", "Two", "P"}, VelnoMex.VBE.ListProcedures(comp))
        Assert.True(VelnoMex.VBE.isVBCompExistsFun(comp, "Two"))
    End Sub

End Class
