Stand-in for SHARP Fiscal_resource_gb.ec, the installed program's encoded English resources. It holds no decoded content.
