' WinForms and the shared registry, language and tracer state under Mono take one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
