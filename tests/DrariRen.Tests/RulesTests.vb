Imports DrariRen.objects
Imports Xunit

' Rules on the small holders (R15) and the codes the agent desktop compares.
Public Class RulesTests
    <Fact>
    Public Sub StrategiesAreTranslatedAndPatternsDecideWhatMayBeDialled()
        Dim names = queues.GetTranslatedStrategies("it-IT")
        Assert.Equal(5, names.Count)
        Assert.Equal("Squilla a tutti", names(queues.queuesstrategy.ringall))

        Dim cp As New call_patterns
        cp.Add(New call_pattern With {.ID = "1", .pattern = "0039", .enabled = True})
        cp.Add(New call_pattern With {.ID = "2", .pattern = "899", .enabled = False})
        cp.Add(New call_pattern With {.ID = "3", .pattern = "144", .enabled = True, .trash = True})
        Assert.False(cp.can("00391234"))
        Assert.False(cp.can("8991234"))
        Assert.True(cp.can("0612345"))
        Assert.Equal({"1"}, cp.list.Select(Function(x) x.id))
        ' Patterns are looked up among the rules, not among the ids' positions.
        Assert.True(cp.hasPattern("0039"))
        Assert.False(cp.hasPattern("1"))

        ' Removing from the middle keeps the later ids reachable.
        cp.Remove("2")
        Assert.Equal("144", cp("3").pattern)
        Assert.True(cp.can("8991234"))
        ' An id that is not there removes and replaces nothing.
        cp.Remove("9")
        cp("9") = New call_pattern With {.ID = "9", .pattern = "555"}
        Assert.Equal("0039", cp("1").pattern)
        cp.Add(New call_pattern With {.ID = "4", .pattern = ""})
        Assert.False(cp.can("0612345"))
    End Sub

    <Fact>
    Public Sub NamesOfTheSameStateShareTheNumbersTheDesktopCompares()
        ' Desktop status codes: 1 ready, 3 not ready, 4 pause, 5 after call, 6 training, 7 away, 8 dialing, 10 in call.
        Assert.Equal({1, 1, 1, 3, 3, 4, 5, 6, 7, 8, 10, 10, -1}, {UserBase.Status.ready_auto, UserBase.Status.autgo, UserBase.Status.pronto, UserBase.Status.inatt, UserBase.Status.nonpronto,
            UserBase.Status.die, UserBase.Status.wrapup_manual, UserBase.Status.fmtm, UserBase.Status.brea, UserBase.Status.call_setup, UserBase.Status.in_call, UserBase.Status.TALKING, UserBase.Status.NONE}.Select(Function(s) CInt(s)))
        Assert.Equal(line.CallResults.NOANSWER, line.CallResults.RisultatoNonRisponde)
        Assert.Equal(line.CallResults.DEST_NOT_EXTST, line.CallResults.RisultatoErroreUtenteInesistente)
        Assert.Equal(8, {line.CallResults.noresult, line.CallResults.inizio_chiamata, line.CallResults.CallInbound, line.CallResults.closed, line.CallResults.LeadNotAllowed,
            line.CallResults.LeadBlackList, line.CallResults.DoppiaChiamata, line.CallResults.PhoneNotHere, line.CallResults.NONE}.Distinct.Count - 1)
        ' Outcome tags of the contact form are the outcome values, and KO outcomes are call results.
        Assert.Equal(CInt(line.CallResults.BUSY), CInt(contact_base.esiti.KO_Occupato))
        Assert.Equal(-15, CInt(contact_base.esiti.NeedRecallPersonal))
    End Sub
End Class
