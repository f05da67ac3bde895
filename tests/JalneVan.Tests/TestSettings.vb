' The forms and the business objects share one Mono runtime and one X display: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
