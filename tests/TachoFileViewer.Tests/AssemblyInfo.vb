' Windows Forms under Mono takes one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
