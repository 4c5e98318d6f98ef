' Forms built on two threads at once crash under Mono: run the tests one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
