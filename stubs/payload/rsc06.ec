Stand-in for rsc06.ec, an encoded resource file of the installed program. It holds no decoded content.
