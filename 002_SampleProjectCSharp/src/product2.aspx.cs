/*
 * Popup form that creates or edits a single product. The "product" request parameter picks the
 * mode. When it is present, the header reads EDIT, the fields are filled from the stored product
 * on the first request, and Save updates that ID. When it is absent, the header reads NEW and Save
 * inserts a new product. On success the page writes script that flags the opener's list for
 * refresh, submits the opener, and closes the popup.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;  // import HTML control classes

using Microsoft.VisualBasic;  // for Conversion

namespace SampleProjectCSharp
{
	public class product2 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button btnCancel;
		protected System.Web.UI.WebControls.Button btnSave;
		protected System.Web.UI.WebControls.Label Label9;
		protected System.Web.UI.WebControls.TextBox txtReOrderLevel;
		protected System.Web.UI.WebControls.Label Label8;
		protected System.Web.UI.WebControls.TextBox txtOnOrder;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.TextBox txtOnHand;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.TextBox txtUnitPrice;
		protected System.Web.UI.WebControls.Label Label5;
		protected System.Web.UI.WebControls.TextBox txtQtyPerUnit;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.TextBox txtCategoryID;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.TextBox txtSupplierID;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.TextBox txtProductName;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label lblHeader;
		protected System.Web.UI.HtmlControls.HtmlInputCheckBox chkDiscontinued;

		private void Page_Load(object sender, System.EventArgs e)
		{
			btnCancel.Attributes["onclick"] = "javascript:window.close();";

			// Fields are filled only on the first request. Filling them on postback would
			// overwrite the user's edits before btnSave_Click reads them.
			if (!this.Page.IsPostBack)
			{
				// Request.Params searches the query string, form fields, cookies and server
				// variables.
				if (Request.Params["product"] != null)
				{
					lblHeader.Text = "Product - EDIT";
					Retrieve();
				}
				else
				{
					lblHeader.Text = "Product - NEW";
				}

			}
		}

		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent()
		{    
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}

		private void Retrieve()
		{
			Product o = new Product();
			// A non-numeric parameter makes Convert.ToInt32 throw here.
			o.ProductID = Convert.ToInt32(Request.Params["product"]);
			o.Retrieve();

			// If no product is found, the boxes stay empty but the header still reads EDIT, and
			// Save would call Update with this ID.
			if (o.Found)
			{
				txtProductName.Text = o.ProductName;
				txtSupplierID.Text = o.SupplierID.ToString();
				txtCategoryID.Text = o.CategoryID.ToString();
				txtQtyPerUnit.Text = o.QuantityPerUnit;
				txtUnitPrice.Text = o.UnitPrice.ToString();
				txtOnHand.Text = o.UnitsInStock.ToString();
				txtOnOrder.Text = o.UnitsOnOrder.ToString();
				txtReOrderLevel.Text = o.ReorderLevel.ToString();
				chkDiscontinued.Checked = o.Discontinued;
			}
		}

		private void btnSave_Click(object sender, System.EventArgs e)
		{
			Product o = new Product();
			o.ProductName = txtProductName.Text;
			// Convert.ToInt32 throws on empty or non-numeric text. Price, stock figures and reorder
			// level use Val instead, which reads only the leading number, e.g. "12abc" gives 12, and
			// text with no leading number gives 0.
			o.SupplierID = Convert.ToInt32(txtSupplierID.Text);
			o.CategoryID = Convert.ToInt32(txtCategoryID.Text);
			o.QuantityPerUnit = txtQtyPerUnit.Text;
			o.UnitPrice = Convert.ToDecimal(Conversion.Val(txtUnitPrice.Text));
			// The casts drop any fraction, e.g. 7.9 gives 7.
			o.UnitsInStock = (short)Conversion.Val(txtOnHand.Text);
			o.UnitsOnOrder = (short)Conversion.Val(txtOnOrder.Text);
			o.ReorderLevel = (short)Conversion.Val(txtReOrderLevel.Text);
			o.Discontinued = chkDiscontinued.Checked;

			bool retValue;

			// This repeats Page_Load's check, so the mode depends on the parameter still being on
			// the postback request.
			if (Request.Params["product"] != null)
			{
				o.ProductID = Convert.ToInt32(Request.Params["product"]);
				retValue = o.Update();
			}
			else
			{
				retValue = o.Save();
			}

			// On failure nothing is written, so the popup stays open with the user's entries.
			if (retValue)
			{
				// The flag must be set before the submit below, so that the opener's Page_Load
				// reloads its grid. This assumes hiddenRefresh is in the opener's first form.
				Response.Write("<script>window.opener.document.forms[0].hiddenRefresh.value = '1';</script>");
				Response.Write("<script>window.opener.document.forms[0].submit(); window.close();</script>");
			}
		}
	}
}
