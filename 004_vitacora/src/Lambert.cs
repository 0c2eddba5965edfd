/*
 * Holds a point in a Lambert conformal conic projection together with its projection parameters,
 * and recovers latitude and longitude from it. dame_geografica rebuilds n1, F and r0 from the
 * origin and the standard parallels, turns the easting and northing into polar coordinates about
 * the apex, and solves for latitude iteratively. Every other conversion goes through that
 * geografica and then calls the matching geografica method. Datum and all parameter fields must be
 * set before any call.
 */
using System;

namespace vitacora
{
	/// <summary>
	/// Descripción breve de Lambert.
	/// </summary>
	public class lambert
	{
		public double x,y,z;
		public datum Datum;
		/// <summary>
		/// Angles are in degrees and the false origin is in the units of x and y;
		/// geografica.dame_lambert fills these fields.
		/// </summary>
		public double falso_norte,falso_este,lat_origen,lon_origen,latitud1,latitud2;

		public lambert(double x, double y, double z)
		{
			this.x = x;
			this.y = y;
			this.z = z;
		}
		public lambert()
		{
		}

		public virtual geografica dame_geografica()
		{
			geografica g = new geografica();
			double e_east,n_north, T, R, d, rho, theta,f, f1, R_prime;
			double rad2deg = (180/Math.PI);
			double deg2rad = (Math.PI/180);
			double lon0=lon_origen, lat0=lat_origen,e0=falso_este,n0=falso_norte;
			double sp1=latitud1, sp2=latitud2;
			double easting,northing,easting_prim,northing_prim, delta_easting, delta_northing,sinlat1,coslat1,lat1_stand,sinlat2,asinlat2,coslat2,asinlat,asinlat_not,tanlat,tanlat_n,tanlat_s;
			double ln10=2.3025850929940459010936137929093;
			double avar,bvar,esq,e_squared,e_flat;
			avar = Datum.Ellipsoid.a;
			e_flat = Datum.Ellipsoid.f;
			// Ellipsoid.f is inverse flattening: bvar becomes the flattening, and e_squared = 1 −
			// (1 − flattening)² is e², so Math.Sqrt(e_squared) below is the eccentricity.
			bvar=1/e_flat;
			e_squared=1-(Math.Pow((1-(1/e_flat)),2));
			bvar = bvar*(2.0-bvar);
			double efactor4=bvar*bvar;
			double efactor3=efactor4*(bvar);
			double efactor2=bvar/(1.0-bvar);
           
			double lon0_input=	lon_origen*deg2rad,
				lat0_input=lat_origen*deg2rad,
			    SP1=sp1*deg2rad,
				SP2=sp2*deg2rad,
				slat=Math.Sin(SP1),
				m1=(Math.Cos(SP1) / Math.Sqrt(1-e_squared*slat*slat)),
				slat2=Math.Sin(SP2), 
				m2=(Math.Cos(SP2) / Math.Sqrt(1-e_squared*slat2*slat2)),
				t1=(Math.Tan((Math.PI/4) - SP1/2)/Math.Pow((1-Math.Sqrt(e_squared)*slat)/(1+Math.Sqrt(e_squared)*slat),Math.Sqrt(e_squared)/2)),
				t2=(Math.Tan((Math.PI/4) - SP2/2)/Math.Pow((1-Math.Sqrt(e_squared)*slat2)/(1+Math.Sqrt(e_squared)*slat2),Math.Sqrt(e_squared)/2)),
				slat_not=Math.Sin(lat0_input),
				t0=(Math.Tan((Math.PI/4) - lat0_input/2)/Math.Pow((1-Math.Sqrt(e_squared)*slat_not)/(1+Math.Sqrt(e_squared)*slat_not),Math.Sqrt(e_squared)/2));
			// Same cone constant, F and r0 as the forward projection, so the parameters must match
			// the ones used to produce x and y.
			double n1=(Math.Log(m1)-Math.Log(m2))/(Math.Log(t1)-Math.Log(t2));
			double F=m1/(n1*Math.Pow(t1,n1));
			double r0=avar*F*Math.Pow(t0,n1);

			g.altura=z;
			double e=x;
			double n=y;
			// θ and r are the polar angle and radius about the apex; when x equals falso_este, θ
			// is 0 and the longitude comes out as lon_origen.
			double l0=f=Math.Atan((e-e0)/(r0-(n-n0)));
			double r=Math.Sqrt((e-e0)*(e-e0)
				+(r0-(n-n0))*(r0-(n-n0)));
			// Inverts R = a·F·t^n1 from the forward projection.
			double t=Math.Pow(r/(avar*F),(1/n1));
			double latrad=((Math.PI/2) - 2 * Math.Atan(t));
			double lat;
			// Fixed-point iteration for latitude, starting from the spherical value; it stops when
			// the size of the step is 1e-10 rad or less, whichever direction it moves.
			do
			{
				lat=latrad;
				latrad= ((Math.PI/2) - 2 * Math.Atan(t* Math.Pow((1-Math.Sqrt(e_squared)*Math.Sin(latrad))/(1+Math.Sqrt(e_squared)*Math.Sin(latrad)),Math.Sqrt(e_squared)/2)));
			}while(Math.Abs(latrad-lat)>1e-10);
			// One more step of the same formula is applied after the loop has converged.
			g.latitud =((Math.PI/2) - 2*Math.Atan(t*Math.Pow((1-Math.Sqrt(e_squared)*Math.Sin(latrad))/(1+Math.Sqrt(e_squared)*Math.Sin(latrad)),Math.Sqrt(e_squared)/2)));
			g.latitud = g.latitud * rad2deg;
			// Longitude is θ/n1 added to the origin longitude in radians, then converted to
			// degrees.
			g.longitud=l0/n1 +lon0_input;
			g.longitud*=rad2deg;
			return g;
		}
		
		public virtual cartesiana dame_cartesiana()
		{
			geografica g = new geografica();
			g = dame_geografica();
			// The geografica returned by dame_geografica has no Datum, and its conversions read
			// Datum.Ellipsoid, so the Datum is copied across first.
			g.Datum=this.Datum;
			return g.dame_cartesiana();
		}
		public virtual mercator dame_mercator()
		{
			geografica g = new geografica();
			g=dame_geografica();
			g.Datum=this.Datum;
			return g.dame_mercator();
		}
		public virtual utm dame_utm()
		{
			geografica g = new geografica();
			g=dame_geografica();
			g.Datum=this.Datum;
			return g.dame_utm();
		}
		public virtual utm dame_utm(int zona)
		{
			geografica g = dame_geografica();
			g.Datum=this.Datum;
			return g.dame_utm(zona);
		}
		public virtual osgb dame_osgb()
		{
			geografica g = new geografica();
			g=dame_geografica();
			g.Datum=this.Datum;
			return g.dame_osgb();
		}
		/// <summary>
		/// Arguments are forwarded by position, so the one named Y0 here reaches
		/// geografica.dame_osgb as its X0, the false easting.
		/// </summary>
		public virtual osgb dame_osgb(double Origin_lon_g,double Origin_lat_g,double Y0,double X0,double K0)
		{
			geografica g = new geografica();
			g=dame_geografica();
			g.Datum=this.Datum;
			return g.dame_osgb(Origin_lon_g,Origin_lat_g,Y0,X0,K0);
		}
	}
}
