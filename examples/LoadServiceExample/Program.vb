' Example of a caller of load_service. Arguments: the service URL, then optionally the ids of
' the loads list to read (main), of the load to switch (L1) and of the SPS record (SPS1).
Module Program
    Sub Main(args As String())
        Dim service As New load_service() With {.Url = args(0)}
        Dim listId = If(args.Length > 1, args(1), "main")
        Dim loadId = If(args.Length > 2, args(2), "L1")
        Dim spsId = If(args.Length > 3, args(3), "SPS1")

        Console.WriteLine($"Loads in list {listId}:")
        For Each load In service.getLoads(listId).data
            Console.WriteLine($"  {load.name}: switch {load.switch}, current {load.current}")
        Next

        ' setLoad sends current_limit and name too, so keep the load's own.
        Dim before = service.getLoad(loadId)
        Dim newstate As New loadUpdateType() With {.state = If(before.switch = 0, 1, 0), .current_limit = before.current_limit, .name = before.name}
        Console.WriteLine($"setLoad {loadId}: {service.setLoad(loadId, newstate)}")
        Dim after = service.getLoad(loadId)
        Console.WriteLine($"  {after.name}: switch {after.switch}, current {after.current}, current_limit {after.current_limit}")

        Dim sps = service.getSPS(spsId)
        Console.WriteLine($"SPS {spsId}: voltage {sps.voltage}, current {sps.current}, state {sps.state}, tc {sps.tc}")
    End Sub
End Module
