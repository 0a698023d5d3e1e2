' The tests share one Outlook stand-in thread at a time: no parallel runs.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
