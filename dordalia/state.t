AZARIZONA         
CACALIFORNIA      
FLFLORIDA         
NMNEW MEXICO      
NYNEW YORK        
OKOKLAHOMA        
TXTEXAS           
