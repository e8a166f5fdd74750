Imports Mono.Data.Sqlite

''' <summary>
''' Makes a small SQLite database of a shop, in a new file named *.mdb, for the tests that connect.
''' </summary>
Module Db
    ''' <summary>
    ''' Four tables and a view: orders refers to customers, order_line has a two-column key
    ''' referring to orders and products, and the types take several of OleDbConnection.DataType's
    ''' branches, such as VARCHAR(40) to 130 with length 40, DATETIME to 135 and GUID to 72.
    ''' </summary>
    Private Const Shop As String = "
        CREATE TABLE customers (id INTEGER PRIMARY KEY, name VARCHAR(40) NOT NULL, city TEXT);
        CREATE TABLE orders (id INTEGER PRIMARY KEY, customer_id INTEGER REFERENCES customers(id),
                             reference VARCHAR(12), total DECIMAL(10,2), placed DATETIME, code GUID);
        CREATE TABLE products (id INTEGER PRIMARY KEY, label VARCHAR(30), price REAL);
        CREATE TABLE order_line (order_id INTEGER REFERENCES orders(id), product_id INTEGER REFERENCES products(id),
                                 quantity INTEGER, PRIMARY KEY (order_id, product_id));
        CREATE VIEW big_orders AS SELECT * FROM orders WHERE total > 100;"

    ''' <summary>
    ''' A random temp name gives each test its own file; the connection creates it on open and one
    ''' ExecuteNonQuery runs every statement of Shop.
    ''' </summary>
    Function Create() As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".mdb")
        Using connection As New SqliteConnection("Data Source=" & file)
            connection.Open()
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = Shop
                command.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function
End Module
