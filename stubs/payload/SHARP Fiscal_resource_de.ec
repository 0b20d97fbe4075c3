Stand-in for SHARP Fiscal_resource_de.ec, the installed program's encoded German resources. It holds no decoded content.
