' Test classes run one at a time: the PDF settings are module-wide (shared by every PDFCreate),
' Mono's printer list (read by PDFCreate's constructor) breaks when two threads load it at once,
' and the printer stand-in's "Print to File" dialog is one for all.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
