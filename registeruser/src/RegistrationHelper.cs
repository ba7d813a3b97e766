/*
 * Static helpers for a registration flow: ConfigureForm centres and sizes a form and sets its
 * top-level labels' font, and isonline pings a host. get_mac and get_install read network adapter
 * MAC addresses through WMI and store the last one found in the shared static macid. get_install
 * also turns that address into an MD5-based code through GetHash and GetHexString. updatedb stores
 * that code with today's date and a date one month later as the only row of User_Info, then shows
 * the finish form.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.Management;
using System.Security.Cryptography;

namespace registeruser
{
   public static class RegistrationHelper
    {
       public static void ConfigureForm(Form f)
       {
           f.StartPosition = FormStartPosition.CenterScreen;
           f.Size = new System.Drawing.Size(608, 466);
           // Only direct children of the form are visited, so labels inside panels or group boxes
           // keep their font.
           foreach (Control c in f.Controls)
           {
               if (c is Label)
               {
                   c.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
               }
           }

       }
       public static void updatedb()
       {
           OleDbConnection mycon = new OleDbConnection();
           String MyDb = System.Windows.Forms.Application.StartupPath + "\\" + "Database1.mdb";
           mycon.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyDb;
           String ins_num = registeruser.RegistrationHelper.get_install();
           String reg_dt = DateTime.Now.ToShortDateString();
           // AddMonths clamps to the last day of the month, so 31 January gives 28 or 29 February;
           // both dates are stored as short-date strings in the current culture.
           String valid_dt = DateTime.Now.AddMonths(1).ToShortDateString();
           mycon.Open();
           OleDbCommand cmd3 = new OleDbCommand();
           cmd3.Connection = mycon;
           cmd3.CommandType = System.Data.CommandType.Text;
           // Clearing the table first means the insert below leaves a single User_Info row holding
           // the latest install code.
           cmd3.CommandText = "delete from User_Info";
           cmd3.ExecuteNonQuery();
           cmd3.CommandText = "insert into User_Info(Install_no,reg_dt,valid_dt)values(?,?,?) ";
           // OleDb binds the '?' placeholders by position, not by name, so these three additions
           // must stay in the column order of the insert.
           cmd3.Parameters.AddWithValue("@Install_no", ins_num);
           cmd3.Parameters.AddWithValue("@reg_dt", reg_dt);
           cmd3.Parameters.AddWithValue("@valid_dt", valid_dt);
           cmd3.ExecuteNonQuery();
           mycon.Close();
           finish fn = new finish();
           fn.Show();
       }
       public static bool isonline()
       {
           try
           {
               System.Net.NetworkInformation.Ping p = new System.Net.NetworkInformation.Ping();

               System.Net.NetworkInformation.PingReply reply;
               // The host is a setting, SECURITY_PING_HOST, so a run can point it at this machine.
               reply = p.Send(Environment.GetEnvironmentVariable("SECURITY_PING_HOST") ?? "google.com");
               // An ICMP error reply still shows that a route answered, so it counts as online
               // along with Success.
               if (reply.Status != System.Net.NetworkInformation.IPStatus.Success && reply.Status != System.Net.NetworkInformation.IPStatus.IcmpError)
               {
                   return false;
               }
               return true;
           }
           // Mono reports a host that does not resolve as a SocketException, where .NET wraps it in a PingException.
           catch (Exception e) when (e is System.Net.NetworkInformation.PingException || e is System.Net.Sockets.SocketException)
           {
               return false;
           }
       }
       public static String get_mac()
       {
           ManagementObjectSearcher searcher = new ManagementObjectSearcher("Select * From Win32_NetworkAdapterConfiguration");
           // When several adapters report a MAC address, the last one enumerated wins; with none,
           // macid keeps whatever value it already had.
           foreach (ManagementObject queryObj in searcher.Get())
           {
               if (queryObj["MacAddress"] != null)
               {
                   macid = queryObj["MACAddress"].ToString();
               }

           }
           String mac_id = macid;
           return mac_id;
       }
       public static String get_install()
       {
           ManagementObjectSearcher searcher = new ManagementObjectSearcher("Select * From Win32_NetworkAdapterConfiguration");
           foreach (ManagementObject queryObj in searcher.Get())
           {
               if (queryObj["MacAddress"] != null)
               {
                   macid = queryObj["MACAddress"].ToString();
               }

           }
           // The code is the MD5 of the ASCII bytes of the MAC string, so the same adapter address
           // always gives the same code.
           String mac_id = GetHash(macid);
           return mac_id;

       }
       private static string GetHexString(byte[] bt)
       {
           string s = string.Empty;

           for (int i = 0; i < bt.Length; i++)
           {
               byte b = bt[i];
               int n, n1, n2;
               n = (int)b;
               n1 = n & 15;
               // n2 holds the upper four bits of the byte; for 0xC7 it is 12, which is written as
               // 'C'.
               n2 = (n >> 4) & 15;
               if (n2 > 9)
                   s += ((char)(n2 - 10 + (int)'A')).ToString();
               else
                   s += n2.ToString();
               // A dash follows every fourth byte except the last, so a 16-byte MD5 hash gives 16
               // characters in four groups joined by three dashes.
               if ((i + 1) != bt.Length && (i + 1) % 4 == 0) s += "-";
           }
           return s;
       }
       private static string GetHash(string s)
       {
           MD5 sec = new MD5CryptoServiceProvider();
           ASCIIEncoding enc = new ASCIIEncoding();
           byte[] bt = enc.GetBytes(s);
           return GetHexString(sec.ComputeHash(bt));

       }
       /// <summary>
       /// Written by both get_mac and get_install, and starts null until one of them finds an
       /// adapter address.
       /// </summary>
       public static String macid = null;
    }
}
