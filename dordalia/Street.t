MAIN ST         001       YYYYYYYY
OAK AVE         002       YYNNNNNN
ELM ST          003       NNNNNNNN
1ST AVE         004       NNYYNNNN
