' Example: what a VBA workbook does with this library, through COM late binding.
Module Example
    Sub Main()
        ' CreateObject binds late by ProgID, so every member below is looked up at run time, and &
        ' turns each result into text beside its label.
        Dim entry As Object = CreateObject("Xad64.Addin.AddinEntry")
        Console.WriteLine("Hola(""x"")                  = " & entry.Hola("x"))
        Console.WriteLine("IslicensedVersion           = " & entry.IslicensedVersion())
        Console.WriteLine("Enabledx                    = " & entry.Enabledx())
        Console.WriteLine("SetMgWin7WinV               = " & entry.SetMgWin7WinV())
        Console.WriteLine("prcCheckedRefundMyMoney_... = " & entry.prcCheckedRefundMyMoney_WhatTheHelp())
        Console.WriteLine("ScreenWidth x ScreenHeight  = " & entry.ScreenWidth() & " x " & entry.ScreenHeight())
        ' GetTempFileName creates an empty file, which gives MoveBook a real file to move; the
        ' check after the move looks only at the target path.
        Dim file As String = IO.Path.GetTempFileName()
        entry.MoveBook(file, file & ".moved")
        Console.WriteLine("MoveBook                    : moved = " & IO.File.Exists(file & ".moved"))
        entry.SDeletebyPath(file & ".moved")
        Console.WriteLine("SDeletebyPath               : gone = " & Not IO.File.Exists(file & ".moved"))
    End Sub
End Module
