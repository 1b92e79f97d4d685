/*
 * Text formatting helpers for chart values. Dates and times go to ChartTime, Integer rounds to a
 * whole number, and Value prints a fixed four-decimal number. printf is a small formatter that
 * writes into a char array sized in advance by Capacity and filled through the Append helpers.
 */
using System;
namespace Charts
{
	public class Format
	{
		public static string Date(int t)
		{
			return ChartTime.Date(t);
		}
	
		public static string Time(int t)
		{
			return ChartTime.HHMMSS(t);
		}
	
		public static string Integer(float v)
		{
			// Adding 0.5 and then truncating rounds halves up for positive values; for negatives
			// truncation goes toward zero, so -2.7 gives -2.
			v+=0.5f;
			int n=(int)v;
			return ""+n;
		}

		public static string Value(float v)
		{
			string s="";
			// The sign is split off so the rounding below works on the magnitude only.
			if(v<0)
			{
				s="-";
				v=-v;
			}
			v*=10000.0f;
			v+=0.5f;
			long n=(long)v;
			// Adding 10000 and then dropping the first digit pads the fraction to four places:
			// 3.05 gives n = 30500 and f = 10500, which prints as 3.0500.
			long f=n%10000+10000;
			long d=n/10000;
			return s+d+"."+f.ToString().Substring(1);
		}
		
		/// <summary>
		/// Handles %s, %d, %f and %%; %e, unknown codes and a trailing '%' print nothing, and a
		/// missing argument prints '?'. The buffer is sized from the format and the arguments.
		/// </summary>
		public static string printf(string fmt,params object[] args)
		{
			char[] b=new char[Capacity(fmt,args)];
			int p=0;
			int q=0;
			for(int i=0;i<fmt.Length;i++)
			{
				if(fmt[i]!='%') b[p++]=fmt[i];
				else
				{
					i++;
					if(i>=fmt.Length) break;
					switch(fmt[i])
					{
						case'%':
							b[p++]='%';
							break;
						case's':
							if(q<args.Length)
							{
								object o=args[q++];
								p=AppendString(b,p,o);
							}
							else b[p++]='?';
							break;
						case'd':
							if(q<args.Length)
							{
								object o=args[q++];
								p=AppendInt(b,p,o);
							}
							else b[p++]='?';
							break;
						case'f':
							if(q<args.Length)
							{
								object o=args[q++];
								p=AppendFloat(b,p,o);
							}
							else b[p++]='?';
							break;
						case'e':
							break;
					}
				}
			}
			return new string(b,0,p);
		}
		
		private static int Capacity(string fmt,object[] args)
		{
			int n=fmt.Length;
			if(args!=null)
			{
				foreach(object o in args)
				{
					// Floats are measured the way Value prints them, since %f uses Value; the
					// extra one per argument covers a '?' printed in its place.
					string s=o is float ? Value((float)o) : (o==null ? null : o.ToString());
					n+=(s==null?0:s.Length)+1;
				}
			}
			return n;
		}

		private static int Append(char[] b,int p,string s)
		{
			if(s==null) b[p++]='?';
			else
			{
				for(int i=0;i<s.Length;i++)
					b[p++]=s[i];
			}
			return p;
		}

        private static int AppendString(char[] b, int p, object o)
		{
            return Append(b, p, o as string);
		}

        private static int AppendInt(char[] b, int p, object o)
		{
		    System.Type t=o.GetType();
			string s=null;
			// Only a boxed int prints; any other type gets '?' through Append's null case.
			if(t==typeof(System.Int32))
			{
				int n=(int)o;
				s=""+n;
			}
	        return Append(b,p,s);
		}

        private static int AppendFloat(char[] b, int p, object o)
		{
		    System.Type t=o.GetType();
			string s=null;
			if(t==typeof(System.Single))
			{
				float f=(float)o;
				s=Format.Value(f);
			}
	        return Append(b,p,s);
		}
	}
}
