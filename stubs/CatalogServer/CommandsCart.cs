// Stand-in for the distributor's servers: cart, order and customer-account commands (cart lines of
// the session's customer, order prevalidation and sending, order history and status, balance
// sheet and document lines, the RemoteDataHandler stock checks).
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml.Linq;

namespace CatalogServer
{
	public static partial class Commands
	{
		static IEnumerable<DataRow> CartOf (string customer) => Rows ("Cart").Where (r => (string)r ["CustomerCode"] == customer);

		/// <summary>Item rows with the cart quantity (Qty, also QtyInCart), LineValue and AddToOrder.</summary>
		static DataTable CartTable (Call c, IEnumerable<string> codes, List<DataRow> lines)
		{
			var t = ItemTable (c, codes);
			t.TableName = "Cart";
			t.Columns.Add ("Qty", typeof(int));
			t.Columns.Add ("LineValue", typeof(decimal));
			t.Columns.Add ("AddToOrder", typeof(bool));
			foreach (DataRow r in t.Rows) {
				var line = lines.FirstOrDefault (l => l ["ItemCode"].Equals (r ["ItemCode"]));
				r ["Qty"] = line? ["Qty"] ?? r ["QtyMultiplier"];
				r ["AddToOrder"] = line? ["AddToOrder"] ?? false;
				r ["LineValue"] = (int)r ["Qty"] * (decimal)r ["NetPrice"];
			}
			return t;
		}

		public static object cat_ShoppingCart_GetLines (Call c)
		{
			var lines = CartOf (Customer (c)).OrderBy (r => r ["Added"]).ToList ();
			return Store.Reply (CartTable (c, lines.Select (l => (string)l ["ItemCode"]), lines));
		}

		/// <summary>The item's cart line; for an item not in the cart, the item with its pack quantity as Qty.</summary>
		public static object cat_ShoppingCart_GetLine (Call c)
		{
			return Store.Reply (CartTable (c, new[] { c.Str (0) }, CartOf (Customer (c)).Where (r => (string)r ["ItemCode"] == c.Str (0)).ToList ()));
		}

		/// <summary>Stores the quantity rounded up to the item's pack multiple (0 removes the line) and returns it.</summary>
		public static object cat_ShoppingCart_SetLine (Call c)
		{
			var cust = Customer (c);
			var item = Rows ("Items").FirstOrDefault (r => (string)r ["ItemCode"] == c.Str (0)) ?? throw new CommandException ("Unknown item " + c.Str (0));
			int qty = Int (c.Arg (1)), pack = (int)item ["QtyMultiplier"];
			if (qty < 0)
				throw new CommandException ("Invalid quantity.");
			qty = (qty + pack - 1) / pack * pack;
			var line = CartOf (cust).FirstOrDefault (r => (string)r ["ItemCode"] == c.Str (0));
			if (qty == 0)
				line?.Delete ();
			else if (line == null)
				Store.Table ("Cart").Rows.Add (cust, c.Str (0), qty, true, DateTime.Now);
			else
				line ["Qty"] = qty;
			return qty;
		}

		public static object cat_ShoppingCart_Clear (Call c)
		{
			foreach (var r in CartOf (Customer (c)).ToList ())
				r.Delete ();
			return "OK";
		}

		/// <summary>(itemCode or "" for every line, flag).</summary>
		public static object cat_ShoppingCart_SetAddToOrder (Call c)
		{
			foreach (var r in CartOf (Customer (c)).Where (r => c.Str (0) == "" || (string)r ["ItemCode"] == c.Str (0)))
				r ["AddToOrder"] = Bool (c.Arg (1));
			return "OK";
		}

		/// <summary>Turns the cart lines marked AddToOrder into a pending order and returns its id.</summary>
		public static object cat_ShoppingCart_SendOrder (Call c)
		{
			var cust = Customer (c);
			if ((bool)CustomerRow (cust) ["IsBlocked"])
				throw new CommandException ("The customer's account is blocked.");
			var lines = CartOf (cust).Where (r => (bool)r ["AddToOrder"]).ToList ();
			if (lines.Count == 0)
				throw new CommandException ("No cart lines are marked for the order.");
			var prices = CartTable (c, lines.Select (l => (string)l ["ItemCode"]), lines);
			var id = Rows ("Orders").Select (r => (int)r ["OrderId"]).DefaultIfEmpty (1000).Max () + 1;
			Store.Table ("Orders").Rows.Add (id, cust, c.ZgUserGuid, DateTime.Now, 0, c.Str (0));
			foreach (DataRow p in prices.Rows)
				Store.Table ("OrderLines").Rows.Add (id, p ["ItemCode"], p ["Qty"], p ["NetPrice"]);
			lines.ForEach (r => r.Delete ());
			return id;
		}

		/// <summary>(customer, roles, isImpersonating, lines XML): no rows = OK, else one message row.</summary>
		public static object epc02_PrevalidateOrder (Call c)
		{
			var t = NewTable ("Messages", "MessageType,MessageText,BackColor,WindowSize");
			var lines = XElement.Parse (c.Str (3)).Elements ("line").Where (l => (string)l.Attribute ("AddToOrder") == null || Bool ((string)l.Attribute ("AddToOrder"))).ToList ();
			var cust = CustomerRow (Customer (c, c.Str (0)));
			if ((bool)cust ["IsBlocked"])
				t.Rows.Add ("error", "MSG_CustomerBlocked", "#F8D7DA", "420x160");
			else if (lines.Count == 0)
				t.Rows.Add ("error", "MSG_NoLinesToOrder", "#F8D7DA", "420x160");
			else if (lines.Any (l => Int ((string)l.Attribute ("Qty")) > StockOf ((string)l.Attribute ("ItemCode"))))
				t.Rows.Add ("warning", "MSG_OrderHasBackorders", "#FFF2CC", "420x160");
			return Store.Reply (t);
		}

		static IEnumerable<Tuple<string, int>> ItemQtys (string items) =>
			items.Split (new[] { '|', ';' }, StringSplitOptions.RemoveEmptyEntries).Select (s => s.Split (':')).Select (p => Tuple.Create (p [0], p.Length > 1 ? Int (p [1]) : 0));

		/// <summary>RemoteDataHandler (@cst, @itms "code:qty|..."): available, deliverable and back-ordered quantity by item.</summary>
		public static object GetStockForOrderValidation (Call c)
		{
			var t = NewTable ("Stock", "ItemCode,AvailableQty:i,DeliveryQty:i,BackOrderQty:i");
			foreach (var i in ItemQtys (c.Str ("@itms"))) {
				var stock = StockOf (i.Item1);
				t.Rows.Add (i.Item1, stock, Math.Min (stock, i.Item2), Math.Max (0, i.Item2 - stock));
			}
			return Store.Reply (t);
		}

		/// <summary>RemoteDataHandler (@cst, @itms): live stock by item.</summary>
		public static object GetStockExt (Call c) => Store.Reply (StockTable (ItemQtys (c.Str ("@itms")).Select (i => i.Item1)));

		static readonly string[] OrderStatus = { "Pending", "Processed", "Cancelled" };

		/// <summary>(onlyPending, from, to, customer filter): a customer sees its own orders, staff every customer's (filtered by code or name).</summary>
		public static object cat_GetOrderHistory (Call c)
		{
			var cust = IsStaff (c) ? null : Customer (c);
			var filter = c.Str (3).ToUpperInvariant ();
			DateTime from = (DateTime)c.Arg (1), to = (DateTime)c.Arg (2);
			var t = NewTable ("Orders", "OrderId:i,OrderStatusId:i,OrderStatus,CustomerCode,CustomerName,Created:d,Comments,LineCount:i,TotalValue:m");
			foreach (var o in Rows ("Orders").Where (o => (cust == null || (string)o ["CustomerCode"] == cust) && (!Bool (c.Arg (0)) || (int)o ["OrderStatusId"] == 0)
				&& (DateTime)o ["Created"] >= from && (DateTime)o ["Created"] < to).OrderByDescending (o => o ["Created"])) {
				var name = CustomerRow ((string)o ["CustomerCode"]) ["CustomerName"];
				if (!(o ["CustomerCode"] + " " + name).ToUpperInvariant ().Contains (filter))
					continue;
				var lines = Rows ("OrderLines").Where (l => l ["OrderId"].Equals (o ["OrderId"])).ToList ();
				t.Rows.Add (o ["OrderId"], o ["OrderStatusId"], OrderStatus [(int)o ["OrderStatusId"]], o ["CustomerCode"], name, o ["Created"], o ["Comments"],
					lines.Count, lines.Sum (l => (int)l ["Qty"] * (decimal)l ["NetPrice"]));
			}
			return Store.Reply (t);
		}

		static DataRow Order (Call c, int id)
		{
			var o = Rows ("Orders").FirstOrDefault (r => (int)r ["OrderId"] == id);
			if (o == null || !IsStaff (c) && (string)o ["CustomerCode"] != Customer (c))
				throw new CommandException ("Unknown order " + id);
			return o;
		}

		/// <summary>The order's lines as item rows, with the ordered Qty, the order's NetPrice and LineValue.</summary>
		public static object cat_GetOrderLines (Call c)
		{
			int id = Int (c.Arg (0));
			// An id that matches no order (0 when the program's list has no focused row) has no lines;
			// Order refuses another customer's order.
			if (Rows ("Orders").Any (o => (int)o ["OrderId"] == id))
				Order (c, id);
			var lines = Rows ("OrderLines").Where (l => (int)l ["OrderId"] == id).ToList ();
			var t = ItemTable (c, lines.Select (l => (string)l ["ItemCode"]));
			t.TableName = "OrderLines";
			t.Columns.Add ("Qty", typeof(int));
			t.Columns.Add ("LineValue", typeof(decimal));
			foreach (DataRow r in t.Rows) {
				var l = lines.First (x => x ["ItemCode"].Equals (r ["ItemCode"]));
				r ["Qty"] = l ["Qty"];
				r ["NetPrice"] = l ["NetPrice"];
				r ["LineValue"] = (int)l ["Qty"] * (decimal)l ["NetPrice"];
			}
			return Store.Reply (t);
		}

		/// <summary>(orderId, newStatus, oldStatus): staff only; fails if the order's status is no longer oldStatus.</summary>
		public static object cat_SetOrderStatus (Call c)
		{
			RequireStaff (c);
			var o = Order (c, Int (c.Arg (0)));
			int status = Int (c.Arg (1));
			if (status < 0 || status >= OrderStatus.Length)
				throw new CommandException ("Invalid order status.");
			if ((int)o ["OrderStatusId"] != Int (c.Arg (2)))
				throw new CommandException ("The order's status has been changed meanwhile; refresh the list.");
			o ["OrderStatusId"] = status;
			return "OK";
		}

		/// <summary>(customer, from, to): the documents with a running balance and a row style; table 1 the totals for the footer.</summary>
		public static object epc02_GetCustomerBalanceSheet (Call c)
		{
			var cust = CustomerRow (Customer (c, c.Str (0))) ?? throw new CommandException ("Unknown customer " + c.Str (0));
			DateTime from = ((DateTime)c.Arg (1)).Date, to = ((DateTime)c.Arg (2)).Date;
			var docs = Rows ("Documents").Where (d => d ["CustomerCode"].Equals (cust ["CustomerCode"])).OrderBy (d => d ["DocDate"]).ToList ();
			var opening = docs.Where (d => ((DateTime)d ["DocDate"]).Date < from).Sum (d => (decimal)d ["Debit"] - (decimal)d ["Credit"]);
			var t = NewTable ("Statement", "DocumentId:i,DocDate:d,DocumentCode,DocType,Debit:m,Credit:m,Balance:m,HasLines:b,RowStyle");
			var balance = opening;
			foreach (var d in docs.Where (d => ((DateTime)d ["DocDate"]).Date >= from && ((DateTime)d ["DocDate"]).Date <= to)) {
				balance += (decimal)d ["Debit"] - (decimal)d ["Credit"];
				t.Rows.Add (d ["DocumentId"], d ["DocDate"], d ["DocumentCode"], d ["DocType"], d ["Debit"], d ["Credit"], balance,
					Rows ("DocumentLines").Any (l => l ["DocumentId"].Equals (d ["DocumentId"])), (string)d ["DocType"] == "Invoice" ? "" : d ["DocType"]);
			}
			var footer = NewTable ("Footer", "CustomerCode,CustomerName,OpeningBalance:m,TotalDebit:m,TotalCredit:m,Balance:m,CreditLimit:m");
			footer.Rows.Add (cust ["CustomerCode"], cust ["CustomerName"], opening, t.Rows.Cast<DataRow> ().Sum (r => (decimal)r ["Debit"]),
				t.Rows.Cast<DataRow> ().Sum (r => (decimal)r ["Credit"]), balance, cust ["CreditLimit"]);
			return Store.Reply (t, footer);
		}

		/// <summary>(documentId): the lines, and table 1 the document header.</summary>
		public static object epc02_GetDocumentLines (Call c)
		{
			var doc = Rows ("Documents").FirstOrDefault (d => d ["DocumentId"].ToString () == c.Str (0));
			if (doc == null || Customer (c, (string)doc ["CustomerCode"]) != (string)doc ["CustomerCode"])
				throw new CommandException ("Unknown document " + c.Str (0));
			var t = NewTable ("DocumentLines", "LineNo:i,ItemCode,Description,Qty:i,Price:m,LineValue:m");
			foreach (var l in Rows ("DocumentLines").Where (l => l ["DocumentId"].Equals (doc ["DocumentId"])).OrderBy (l => l ["LineNo"]))
				t.Rows.Add (l ["LineNo"], l ["ItemCode"], Rows ("Items").FirstOrDefault (i => i ["ItemCode"].Equals (l ["ItemCode"]))? ["Description"],
					l ["Qty"], l ["Price"], (int)l ["Qty"] * (decimal)l ["Price"]);
			var header = NewTable ("DocumentHeader", "DocumentCode,DocDate:d,DocType,CustomerCode,CustomerName,Total:m");
			header.Rows.Add (doc ["DocumentCode"], doc ["DocDate"], doc ["DocType"], doc ["CustomerCode"], CustomerRow ((string)doc ["CustomerCode"]) ["CustomerName"],
				(decimal)doc ["Debit"] + (decimal)doc ["Credit"]);
			return Store.Reply (t, header);
		}
	}
}
