' WinForms tests share one thread: parallel runs crash Mono's libgdiplus.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
