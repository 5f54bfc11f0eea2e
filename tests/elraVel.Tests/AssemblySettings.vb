Imports Xunit

' The part keeps its state in module fields (settings, language, logged-in user), which the tests
' set; the test classes therefore run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
