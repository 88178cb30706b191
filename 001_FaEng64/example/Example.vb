' Example: what a VBA workbook does with this library, through COM late binding.
Module Example
    Sub Main()
        ' CreateObject looks up this ProgID through COM registration, so the library must be
        ' registered first. Every call below is late bound and resolved at run time.
        Dim helper As Object = CreateObject("Licensing.Utilities.SystemHelper")
        Console.WriteLine("Hola(""x"")                  = " & helper.Hola("x"))
        Console.WriteLine("IslicensedVersion           = " & helper.IslicensedVersion())
        Console.WriteLine("Enabledx                    = " & helper.Enabledx())
        Console.WriteLine("SetMgWin7WinV               = " & helper.SetMgWin7WinV())
        Console.WriteLine("prcCheckedRefundMyMoney_... = " & helper.prcCheckedRefundMyMoney_WhatTheHelp())
        Console.WriteLine("DefaultPrinterInfo          = " & helper.DefaultPrinterInfo())
        Console.WriteLine("Get_Printers_local          = " & helper.Get_Printers_local())
        ' GetTempFileName creates an empty file, so MoveBook has a real source to move.
        Dim file As String = IO.Path.GetTempFileName()
        helper.MoveBook(file, file & ".moved")
        ' The check looks only at whether the destination now exists.
        Console.WriteLine("MoveBook                    : moved = " & IO.File.Exists(file & ".moved"))
        ' ShellDelete gets the moved path, so the next check is True only when that file is gone.
        helper.ShellDelete(file & ".moved")
        Console.WriteLine("ShellDelete                 : gone = " & Not IO.File.Exists(file & ".moved"))
    End Sub
End Module
