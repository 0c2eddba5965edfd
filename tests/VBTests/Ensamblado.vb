' Windows Forms under Mono does not take forms made on several test threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
