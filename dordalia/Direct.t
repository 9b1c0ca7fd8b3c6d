NNORTH     
SSOUTH     
EEAST      
WWEST      
