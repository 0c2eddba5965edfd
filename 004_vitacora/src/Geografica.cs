/*
 * Holds a point as latitude and longitude in degrees plus a height, and converts it into the other
 * coordinate classes: Earth-centred cartesian, Mercator, UTM, Lambert conformal conic and a
 * transverse Mercator projection returned as osgb. Every conversion reads a and f from
 * Datum.Ellipsoid, and treats f as inverse flattening by taking 1/f first. Each method builds and
 * returns a new result object and leaves the point's own fields untouched; the projections copy
 * altura into z. The parameterless UTM, Lambert and osgb overloads forward fixed defaults to the
 * parameterised ones.
 */
using System;

namespace vitacora
{
	/// <summary>
	/// Geographical coordinate system.
	/// </summary>
	public class geografica
	{
		/// <summary>
		/// Latitude and longitude are in degrees, with north and east positive; altura is added to
		/// n in dame_cartesiana and copied unchanged by the projections.
		/// </summary>
		public double latitud, longitud, altura;
		/// <summary>
		/// Must be assigned before any conversion is called, because each one reads
		/// Datum.Ellipsoid; neither constructor sets it.
		/// </summary>
		public datum Datum;

		public geografica(double lat, double lon, double altura)
		{
			this.latitud = lat;
			this.longitud = lon;
			this.altura = altura;
		}

		public geografica()
		{
		}

		public virtual cartesiana dame_cartesiana()
		{
			cartesiana cartesiana = new cartesiana();
			double deg2rad = (Math.PI/180),n,x, y,slon, clon;
			double a , E2, f, f2, efactor2, efactor4;
            double slat, slat2, clat;

			double avar,f_flat;
			avar = Datum.Ellipsoid.a;
			f_flat = Datum.Ellipsoid.f;
			a = avar;
			f=f_flat;
			E2=a*a;
			// Ellipsoid.f is inverted here, so it holds the inverse flattening; with 300 this
			// gives f = 0.003333 and efactor2 = f(2 − f) ≈ 0.006656, the squared eccentricity.
			f=1.0/f;
            // f2 ends as b², the square of the semi-minor axis a(1 − f), and E2 is a², so f2/E2 in
            // the z line is b²/a².
            f2 = a*(1.0 - f);
            f2 *= f2;
            efactor2 = f*(2.0-f);
            efactor4 = .25*efactor2;
			double lat = deg2rad*latitud;
			double lon = deg2rad*longitud;
			slat = Math.Sin(lat);		clat = Math.Cos(lat);
			slat2 = slat * slat;
			slon = Math.Sin(lon);		clon = Math.Cos(lon);
			// n depends only on a and sin² of the latitude and scales all three outputs: x and y
			// use n + altura, while z uses b²/a² times n.
			n = a/(.25-efactor4*slat2+.249998608869975+(.25-efactor4*slat2)/(.25-efactor4*slat2+.249998608869975));
			double htx=n+altura;
			// Example: latitud 0 and longitud 0 give slat 0 and slon 0, so y = 0, z = 0 and x = n
			// + altura.
			cartesiana.x = htx*clat*clon;
			cartesiana.y = htx*clat*slon;
			cartesiana.z = ((f2/E2)* n + altura) * slat;
			return cartesiana;
		}

		public virtual mercator dame_mercator()
		{
			double a, b, ecc, e4;
			double avar,bvar,esq,f_flat;
			avar = Datum.Ellipsoid.a;
			f_flat = Datum.Ellipsoid.f;
			a=avar;
			bvar=f_flat;
			mercator merc = new mercator();
			double deg2rad = (Math.PI/180);
			double ln10=2.3025850929940459010936137929093;

			a=avar;
			// bvar goes from inverse flattening to flattening and then to e², so Math.Sqrt(bvar)
			// below is the eccentricity e.
			bvar=1/bvar;
			b = a*(1.0-bvar);
			bvar = bvar*(2.0-bvar);

			e4=bvar*bvar*bvar;
			ecc=bvar/(1-bvar);
			merc.z = altura;
			if(latitud<0)
				merc.norte=false;
			else merc.norte=true;
			double slat = Math.Sin(latitud*deg2rad);
			double clat = Math.Cos(latitud*deg2rad);
			double tslat = ( 1 + slat)/(1 - slat);
			// Easting is the arc a·λ along the equator with no false easting; longitud 10 gives a
			// × 0.174533.
			merc.x =a*(longitud*deg2rad);
			double z    =  Math.Pow(((1-Math.Sqrt(bvar)*slat)  / ( 1 + Math.Sqrt(bvar)* slat)),Math.Sqrt(bvar));
			// Northing is a/2 · ln(((1 + sinφ)/(1 − sinφ)) · ((1 − e·sinφ)/(1 + e·sinφ))^e), which
			// is 0 on the equator and grows without bound toward the poles.
			merc.y = a/2 * Math.Log(tslat * z);
			return merc;
		}
		public virtual utm dame_utm()
		{
			return dame_utm(0);
		}
		public virtual utm dame_utm(int zona)
		{
			double deg2rad = (Math.PI/180);
			utm u = new utm();
			// K0 is the UTM scale factor on the central meridian.
			double n, a, f, efactor2, efactor4,K0=.9996;
			double m0, m1, m2, m3, m4, eprima;
			double avar,f_flat;
			avar = Datum.Ellipsoid.a;
			f_flat = Datum.Ellipsoid.f;
			// The equator counts as north, as in the false northing below.
			if(latitud>=0)
				u.norte=true;
			else
				u.norte=false;
			a=avar;
			f=f_flat;
			f=1.0/f;
			double bla =a*(1.0-f);
			efactor2=f*(2.0-f);
			efactor4=.25*efactor2;
			eprima=efactor2/(1.0-efactor2);
			// m1 to m4 are built from powers of e² up to the fourth and weight the sine terms of
			// the meridional arc; m0 is the factor of φ itself.
			m1 = 1 * efactor2 + .25 * Math.Pow(efactor2,2) + .1171875*Math.Pow(efactor2,3)- .111083984375*Math.Pow(efactor2,4);
			m1 = .375*m1;			
			m2 =1 * Math.Pow(efactor2,2)+.75*Math.Pow(efactor2,3)  -.6015625*Math.Pow(efactor2,4);
			m2 = .05859375 *m2;
            
			m3 = (Math.Pow(efactor2,3)-1.28125*Math.Pow(efactor2,4));
			m3 = m3 *35.0/3072.0;
			m4 = -.00240325927734375*Math.Pow(efactor2,4);
			m0 = (1 - .25 * efactor2 - .046875*Math.Pow(efactor2,2)- .01953125*Math.Pow(efactor2,3)- .01068115234375*Math.Pow(efactor2,4));
			// Rewrites the sine terms as sinφ·cosφ times a polynomial in sin²φ, using sin2φ = 2sc,
			// sin4φ = sc(4 − 8s²), sin6φ = sc(6 − 32s² + 32s⁴) and sin8φ = sc(8 − 80s² + 192s⁴ −
			// 128s⁶), so the arc below needs only one sine and cosine.
			m1 = -2 * m1 + 4 * m2 - 6 * m3 + 8 * m4;
			m2 = -8 * m2 + 32 * m3 - 80 * m4;
			m3 = -32 * m3 + 192 * m4;
			m4 = -128 * m4;

			u.z = altura;
			double lat = latitud*deg2rad;
			double lon = longitud*deg2rad;
			double slat = Math.Sin(lat), clat = Math.Cos(lat),tlat=slat/clat;
			double slat2 = slat*slat;
			n = a/(.25-efactor4*slat2+.249998608869975+(.25-efactor4*slat2)/(.25-efactor4*slat2+.249998608869975));
			// Zone 0 means derive the zone from longitude: lon·30/π equals longitud/6, so longitud
			// −3 gives 30.5, cast to zone 30, whose central meridian lon0 is 30·6 − 183 = −3°.
			if(zona==0)	
				u.zona=(sbyte)((lon * 30)/(Math.PI) + 31);
			else
				u.zona=zona;				
			double lon0=(u.zona*6-183)*deg2rad;  //lambda zero in radians
			// A is the offset from the central meridian scaled by cosφ; a point on that meridian
			// has A = 0, so x is exactly 500000 and y is K0·m.
			double A = (lon - lon0) * clat;
			double A2, tlat2, C, tmp;
			double m = slat * clat * (m1+slat2*(m2+slat2*(m3+slat2*m4)));    //meridional arc
			m = a*(m0*lat+m);
            
			tlat2 = tlat*tlat;
			// C is e′²cos²φ and tlat2 is tan²φ; both enter the series for x and y.
			C = eprima*clat*clat;
			A2 = A*A;

			tmp = (1 - tlat2 + C);
			double tmp2 = (5 + tlat2*(tlat2-18) + C*(14 -tlat2*58));
			u.x = K0*n*A * (1 + A2 * ( tmp/6.0 + A2 *(tmp2 /120.0)));
			// False easting of 500000 keeps eastings positive across a zone.
			u.x += 500000;
			tmp = (5 - tlat2 + (C * (C*4+9)));
			tmp2 = (61 + (tlat2 *(tlat2 -58)) + (C *(270-tlat2*330)));
			u.y = K0*(m+n*tlat*A2*(.5+A2*(tmp/24.0+A2*(tmp2/720.0))));
			// Southern points get a false northing of 10,000,000 so that y stays positive.
			if(lat<0) 
				u.y += 10000000;

			return u;
		}
		public virtual lambert dame_lambert()
		{
			// Fixed defaults, in order: origin longitude and latitude in degrees, false easting,
			// false northing, and the two standard parallels in degrees.
			return dame_lambert(4.3569397222222224,90,150000.01,5400088.44,49.833333333333336,51.166666666666664);
		}
		public virtual lambert dame_lambert(double Origin_lon_g,double Origin_lat_g,double X0,double Y0,double SP1_lat_g, double SP2_lat_g)
		{
			lambert L = new lambert();
			double n,a,f;
			double avar,bvar,esq,f_flat;
			avar = Datum.Ellipsoid.a;
			f_flat = Datum.Ellipsoid.f;
			double deg2rad = (Math.PI/180);
			double ln10=2.3025850929940459010936137929093;
			L.lon_origen=Origin_lon_g;
			L.lat_origen=Origin_lat_g;
			L.falso_norte=Y0;
			L.falso_este=X0;
			L.latitud1=SP1_lat_g;
			L.latitud2=SP2_lat_g;
			a=avar;
			f=f_flat;
			f=1.0/f;
			double b =a*(1.0-f);
			double efactor2 = f * (2.0-f);
			double efactor4 = efactor2 * efactor2;
			double efactor3=efactor4*(efactor2);
			double ecc = efactor2 / (1.0 - efactor2);

			// m and t are evaluated at both standard parallels, and t also at the origin latitude;
			// Math.Sqrt(efactor2) is the eccentricity e.
			double lon0_input=	Origin_lon_g*deg2rad,
				lat0_input=Origin_lat_g*deg2rad,
			    SP1=SP1_lat_g*deg2rad,
				SP2=SP2_lat_g*deg2rad,
				slat=Math.Sin(SP1),
				m1=(Math.Cos(SP1) / Math.Sqrt(1-efactor2*slat*slat)),
				slat2=Math.Sin(SP2), 
				m2=(Math.Cos(SP2) / Math.Sqrt(1-efactor2*slat2*slat2)),
				t1=(Math.Tan((Math.PI/4) - SP1/2)/Math.Pow((1-Math.Sqrt(efactor2)*slat)/(1+Math.Sqrt(efactor2)*slat),Math.Sqrt(efactor2)/2)),
				t2=(Math.Tan((Math.PI/4) - SP2/2)/Math.Pow((1-Math.Sqrt(efactor2)*slat2)/(1+Math.Sqrt(efactor2)*slat2),Math.Sqrt(efactor2)/2)),
				slat_not=Math.Sin(lat0_input),
				t0=(Math.Tan((Math.PI/4) - lat0_input/2)/Math.Pow((1-Math.Sqrt(efactor2)*slat_not)/(1+Math.Sqrt(efactor2)*slat_not),Math.Sqrt(efactor2)/2));
			// n1 is the cone constant; the two standard parallels must differ, since equal ones
			// make both logarithm differences zero.
			double n1=(Math.Log(m1)-Math.Log(m2))/(Math.Log(t1)-Math.Log(t2));
			double F=m1/(n1*Math.Pow(t1,n1));
			// F and r0 depend only on the projection parameters, not on the point; r0 is the
			// radius from the apex to the origin latitude.
			double r0=a*F*Math.Pow(t0,n1);

			L.z = altura;
			double lat = latitud*deg2rad;
			double lon = longitud*deg2rad;
			double slat1=Math.Sin(lat);
			double t=(Math.Tan((Math.PI/4) - lat/2)/Math.Pow((1-Math.Sqrt(efactor2)*slat1)/(1+Math.Sqrt(efactor2)*slat1),Math.Sqrt(efactor2)/2));
			double R=a*F*Math.Pow(t,n1);
			// θ is the point's angle about the apex; at the origin longitude θ = 0, so x = X0 and
			// y = Y0 + r0 − R.
			double theta=n1 * ( lon - lon0_input);
			L.x = X0 +R*Math.Sin(theta);
			L.y = ((Y0)+r0) - R*Math.Cos(theta);
			L.lat_origen=Origin_lat_g;
			L.lon_origen=Origin_lon_g;
			L.falso_norte=Y0;
			L.falso_este=X0;
			L.latitud1=SP1_lat_g;
			L.latitud2=SP2_lat_g;
			return L;
		}
		public virtual osgb dame_osgb()
		{
			// Defaults: origin longitude −2°, latitude 49°, false easting 400000, false northing
			// −100000 and scale factor 0.9996012717.
			return dame_osgb(-2,49,400000,-100000,.9996012717);
		}
		/// <summary>
		/// X0 is the false easting and Y0 the false northing, in the order the callers pass them.
		/// </summary>
		public virtual osgb dame_osgb(double Origin_lon_g,double Origin_lat_g,double X0,double Y0,double K0)
		{
			osgb o = new osgb();
			double deg2rad=(Math.PI/180);
			o.factor_escala=K0;
			o.falso_este=X0;
			o.falso_norte=Y0;
			o.lat_origen=Origin_lat_g;
			o.lon_origen=Origin_lon_g;
            

			o.lat_origen=Origin_lat_g;
			o.lon_origen=Origin_lon_g;
			o.falso_norte=Y0;
			o.falso_este=X0;
			o.factor_escala=K0;
			double avar_flat,bvar_flat,f_flat;
			avar_flat = Datum.Ellipsoid.a;
			f_flat = Datum.Ellipsoid.f;
			bvar_flat=f_flat;
			double f;
			double a = avar_flat;
			double b = 1.0/bvar_flat;
			// Here f holds e² after b becomes the flattening, efactor2 is e′² = e²/(1 − e²), and
			// efactor4 and efactor3 are e⁴ and e⁶.
			f=b* (2.0-b);
			double efactor4=f*f;
			double efactor3=efactor4*(f);
			double efactor2=f/(1.0-f);
			double lat0_input=	Origin_lat_g*deg2rad,
						lon0_input=	Origin_lon_g*deg2rad;
			// Mo is the meridional arc from the equator to the origin latitude; Bx below is the
			// same series at the point's latitude, and Bx − Mo is the distance north of the
			// origin.
			double
				Mo=a*((1.0-(f/4)-(3.0*efactor4/64)-(5.0*efactor3/256))*	lat0_input-
				(((3.0*f/8)+(3.0*(efactor4)/32)+(45.0*efactor3/1024)))*
				Math.Sin(2.0*lat0_input)+(((15.0*(efactor4))/256)
				+(45.0*(efactor3))/1024)*Math.Sin(4.0*(lat0_input))-((35.0*efactor3)
				/3072)*Math.Sin(6.0*lat0_input));

			o.z = altura;
			double lat = latitud*deg2rad;
			double lon = longitud*deg2rad;
			double slat=Math.Sin(lat),
				clat=Math.Cos(lat),
				tlat=slat/clat,
				slat2=slat*slat,
				clat2=clat*clat,
				tlat2=tlat*tlat,
				tlat4=tlat2*tlat2;

			double	Bx=a*((1.0-(f/4)-(3.0*(efactor4)/64.0)-(5.0*efactor3/256.0))*	lat-
				(((3.0*f/8.0)+(3.0*(efactor4)/32)+(45.0*efactor3/1024.0)))*
				Math.Sin(2.0*lat)+(((15.0*(efactor4))/256.0)
				+(45.0*(efactor3))/1024.0)*Math.Sin(4.0*(lat))-((35.0*efactor3)
				/3072.0)*Math.Sin(6.0*lat));
			// nu is a/√(1 − e²sin²φ), the radius of curvature in the prime vertical.
			double nu=a/(Math.Sqrt(1.0-(f*slat2)));
			double del_lat,del_lon;
			del_lat=lat-lat0_input;del_lon=lon-lon0_input;
            
            
			double p1=clat*del_lon;
			// Example: with the defaults, a point at longitud −2 and latitud 49 gives p1 = 0 and
			// Bx = Mo, so x = 400000 and y = −100000.
			o.x=X0+K0*nu*(p1+(1.0-tlat2+efactor2*clat2)*p1*p1*p1/6+(5.0-18.0*tlat2+tlat4+72*efactor2	*clat2-58*efactor2)*p1*p1*p1*p1*p1/120.0);
			o.y=Y0+
				K0*(Bx-Mo+ nu*tlat*(p1*p1/2+(5.0-tlat2+9.0*efactor2*clat2+4.0*efactor2*efactor2*clat2*clat2)*
				p1*p1*p1*p1/24.0+(61.0-58.0*tlat2+tlat4+600.0*efactor2*clat2-330.0*efactor2)*p1*p1*p1*p1*p1*p1/720.0));
			return o;
		}
	}
}
