' WinForms under Mono wants one UI thread: the test collections run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
