namespace OpcxmlClient
{
   using System;
   using System.Windows.Forms;
   using System.Xml;
   using AutoPoll.xmldasrv;

   /// <summary>The XML-DA item properties: their names, and listing them in the property list.</summary>
   public class PropertyData
   {
      const string XmlDaNamespace = "http://opcfoundation.org/webservices/XMLDA/1.0/";

      /// <summary>The property names of XML-DA 1.0.</summary>
      public static string[] PropertyIdDef =
      {
         "dataType", "value", "quality", "timestamp", "accessRights", "scanRate",
         "euType", "euInfo", "engineeringUnits", "description", "highEU", "lowEU",
         "highIR", "lowIR", "closeLabel", "openLabel", "timeZone",
         "minimumValue", "maximumValue", "valuePrecision",
      };

      /// <summary>The property's qualified name in the XML-DA namespace.</summary>
      public static XmlQualifiedName MakePropertyQName(string name, string localeId)
      {
         return new XmlQualifiedName(name, XmlDaNamespace);
      }

      /// <summary>Lists the properties that a browse returned with its elements.</summary>
      public static void ListProperties(ref ListView lv, BrowseElement[] elements)
      {
         lv.Items.Clear();
         foreach (BrowseElement be in elements)
            if (be != null && be.Properties != null)
               foreach (ItemProperty p in be.Properties)
                  AddProperty(lv, be.ItemName, p);
      }

      /// <summary>Lists the properties of each item that GetProperties returned, or its error.</summary>
      public static void ListProperties(ref ListView lv, PropertyReplyList[] lists)
      {
         lv.Items.Clear();
         foreach (PropertyReplyList pl in lists)
         {
            if (pl == null)
               continue;
            if (pl.ResultID != null)
               lv.Items.Add(new ListViewItem(new string[] { pl.ItemName, "", pl.ResultID.Name, "" }));
            if (pl.Properties != null)
               foreach (ItemProperty p in pl.Properties)
                  AddProperty(lv, pl.ItemName, p);
         }
      }

      private static void AddProperty(ListView lv, string itemName, ItemProperty p)
      {
         string val = p.ResultID != null ? p.ResultID.Name : (p.Value == null ? "" : p.Value.ToString());
         lv.Items.Add(new ListViewItem(new string[] { itemName, p.Name.Name, val, p.Description }));
      }
   }
}
