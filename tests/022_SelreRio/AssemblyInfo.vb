' The black list keeps its connection string in a Shared field of frmMain: the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
