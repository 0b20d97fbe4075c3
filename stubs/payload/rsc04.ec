Stand-in for rsc04.ec, an encoded resource file of the installed program. It holds no decoded content.
