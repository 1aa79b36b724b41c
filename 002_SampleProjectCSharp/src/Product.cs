using System.Data;
using Npgsql;

/// <summary>
/// One row of the Products table, with the list and delete calls of the product pages. It stands
/// outside the SampleProjectCSharp namespace: Visual Basic ignores case, so there Global's
/// "Product" would be ambiguous with the page class "product".
/// </summary>
public class Product
{
	/// <summary>
	/// Set once by Global.Application_Start from the ConnectionString app setting.
	/// </summary>
	public static string ConnectionString;

	public int ProductID;
	public string ProductName;
	public int SupplierID;
	public int CategoryID;
	public string QuantityPerUnit;
	public decimal UnitPrice;
	public short UnitsInStock;
	public short UnitsOnOrder;
	public short ReorderLevel;
	public bool Discontinued;
	public bool Found;

	/// <summary>
	/// Every product, ordered by ProductID, in a table that a paging DataGrid can bind.
	/// </summary>
	public static DataTable List()
	{
		DataTable table = new DataTable();
		using (NpgsqlConnection cn = new NpgsqlConnection(ConnectionString))
		{
			new NpgsqlDataAdapter("SELECT * FROM Products ORDER BY ProductID", cn).Fill(table);
		}
		return table;
	}

	/// <summary>
	/// Deletes the product with that ID; true when a row was deleted.
	/// </summary>
	public static bool Delete(int productID)
	{
		using (NpgsqlConnection cn = new NpgsqlConnection(ConnectionString))
		{
			NpgsqlCommand cmd = new NpgsqlCommand("DELETE FROM Products WHERE ProductID = @ProductID", cn);
			cmd.Parameters.AddWithValue("ProductID", productID);
			cn.Open();
			return cmd.ExecuteNonQuery() > 0;
		}
	}

	/// <summary>
	/// Loads the product whose ProductID is set; Found tells whether there was one.
	/// </summary>
	public void Retrieve()
	{
		using (NpgsqlConnection cn = new NpgsqlConnection(ConnectionString))
		{
			NpgsqlCommand cmd = new NpgsqlCommand("SELECT * FROM Products WHERE ProductID = @ProductID", cn);
			cmd.Parameters.AddWithValue("ProductID", ProductID);
			cn.Open();
			using (NpgsqlDataReader dr = cmd.ExecuteReader())
			{
				Found = dr.Read();
				if (Found)
				{
					ProductName = dr["ProductName"] as string;
					SupplierID = dr["SupplierID"] as int? ?? 0;
					CategoryID = dr["CategoryID"] as int? ?? 0;
					QuantityPerUnit = dr["QuantityPerUnit"] as string;
					UnitPrice = dr["UnitPrice"] as decimal? ?? 0;
					UnitsInStock = dr["UnitsInStock"] as short? ?? 0;
					UnitsOnOrder = dr["UnitsOnOrder"] as short? ?? 0;
					ReorderLevel = dr["ReorderLevel"] as short? ?? 0;
					Discontinued = (bool)dr["Discontinued"];
				}
			}
		}
	}

	/// <summary>
	/// Inserts this product; the database assigns its ProductID. True when written.
	/// </summary>
	public bool Save()
	{
		return Execute("INSERT INTO Products (ProductName, SupplierID, CategoryID, QuantityPerUnit, UnitPrice, UnitsInStock, UnitsOnOrder, ReorderLevel, Discontinued) VALUES (@ProductName, @SupplierID, @CategoryID, @QuantityPerUnit, @UnitPrice, @UnitsInStock, @UnitsOnOrder, @ReorderLevel, @Discontinued)");
	}

	/// <summary>
	/// Updates the product with this ProductID; true when a row changed.
	/// </summary>
	public bool Update()
	{
		return Execute("UPDATE Products SET ProductName = @ProductName, SupplierID = @SupplierID, CategoryID = @CategoryID, QuantityPerUnit = @QuantityPerUnit, UnitPrice = @UnitPrice, UnitsInStock = @UnitsInStock, UnitsOnOrder = @UnitsOnOrder, ReorderLevel = @ReorderLevel, Discontinued = @Discontinued WHERE ProductID = @ProductID");
	}

	private bool Execute(string sql)
	{
		using (NpgsqlConnection cn = new NpgsqlConnection(ConnectionString))
		{
			NpgsqlCommand cmd = new NpgsqlCommand(sql, cn);
			cmd.Parameters.AddWithValue("ProductID", ProductID);
			cmd.Parameters.AddWithValue("ProductName", ProductName);
			cmd.Parameters.AddWithValue("SupplierID", SupplierID);
			cmd.Parameters.AddWithValue("CategoryID", CategoryID);
			cmd.Parameters.AddWithValue("QuantityPerUnit", QuantityPerUnit);
			cmd.Parameters.AddWithValue("UnitPrice", UnitPrice);
			cmd.Parameters.AddWithValue("UnitsInStock", UnitsInStock);
			cmd.Parameters.AddWithValue("UnitsOnOrder", UnitsOnOrder);
			cmd.Parameters.AddWithValue("ReorderLevel", ReorderLevel);
			cmd.Parameters.AddWithValue("Discontinued", Discontinued);
			cn.Open();
			return cmd.ExecuteNonQuery() == 1;
		}
	}
}
