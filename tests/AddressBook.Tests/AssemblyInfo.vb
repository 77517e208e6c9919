' Windows Forms under Mono runs its tests' forms one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
