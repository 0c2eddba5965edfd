// Windows Forms under Mono does not take forms made on several test threads at once.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
