' Windows Forms under Mono does not take forms built on several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
