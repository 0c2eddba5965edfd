using System;

namespace vitacora
{
	/// <summary>
	/// Datum geodésico: nombre, desplazamiento de su centro respecto a WGS 84 y elipsoide.
	/// </summary>
	public class datum
	{
		#region campos

		/// <summary>
		/// Nombre del datum, tal como figura en Lista_datum.
		/// </summary>
		public string nombre_datum;

		/// <summary>
		/// Desplazamiento del centro del datum hasta WGS 84, en metros (WGS 84 = datum + d).
		/// </summary>
		public double dx, dy, dz;

		/// <summary>
		/// Elipsoide del datum.
		/// </summary>
		public elipsoide Ellipsoid;

		#endregion

		#region constructores / destructores

		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="datum"/>.
		/// </summary>
		/// <param name="nombre">Nombre del datum.</param>
		/// <param name="dx">Desplazamiento en X hasta WGS 84.</param>
		/// <param name="dy">Desplazamiento en Y hasta WGS 84.</param>
		/// <param name="dz">Desplazamiento en Z hasta WGS 84.</param>
		/// <param name="num_elipsoide">Número del elipsoide en <see cref="elipsoide.tabla"/>.</param>
		public datum(string nombre, double dx, double dy, double dz, int num_elipsoide)
		{
			this.nombre_datum = nombre;
			this.dx = dx;
			this.dy = dy;
			this.dz = dz;
			this.Ellipsoid = elipsoide.tabla[num_elipsoide];
		}

		#endregion
	}

	/// <summary>
	/// Elipsoide de referencia: semieje mayor y inverso del aplanamiento.
	/// </summary>
	public class elipsoide
	{
		#region campos

		/// <summary>
		/// Semieje mayor en metros.
		/// </summary>
		public double a;

		/// <summary>
		/// Inverso del aplanamiento (1/f); las conversiones calculan f = 1/f.
		/// </summary>
		public double f;

		/// <summary>
		/// Elipsoides por el número que lleva cada datum de Lista_datum. Los números 0, 5 y 12 no
		/// los usa ningún datum de la lista.
		/// </summary>
		public static readonly elipsoide[] tabla = new elipsoide[]
		{
			null,
			new elipsoide(6377563.396, 299.3249646),	// 1 Airy 1830
			new elipsoide(6377340.189, 299.3249646),	// 2 Airy modificado
			new elipsoide(6378160.0, 298.25),			// 3 Australian National
			new elipsoide(6377397.155, 299.1528128),	// 4 Bessel 1841
			null,
			new elipsoide(6378206.4, 294.9786982),		// 6 Clarke 1866
			new elipsoide(6378249.145, 293.465),		// 7 Clarke 1880
			new elipsoide(6377276.345, 300.8017),		// 8 Everest 1830
			new elipsoide(6377298.556, 300.8017),		// 9 Everest (Sabah Sarawak)
			new elipsoide(6377301.243, 300.8017),		// 10 Everest 1956
			new elipsoide(6377304.063, 300.8017),		// 11 Everest 1948
			null,
			new elipsoide(6378155.0, 298.3),			// 13 Fischer 1960 modificado
			new elipsoide(6378200.0, 298.3),			// 14 Helmert 1906
			new elipsoide(6378270.0, 297.0),			// 15 Hough 1960
			new elipsoide(6378388.0, 297.0),			// 16 Internacional 1924
			new elipsoide(6378245.0, 298.3),			// 17 Krassovsky 1940
			new elipsoide(6378137.0, 298.257222101),	// 18 GRS 80
			new elipsoide(6378160.0, 298.25),			// 19 Sudamericano 1969
			new elipsoide(6378135.0, 298.26),			// 20 WGS 72
			new elipsoide(6378137.0, 298.257223563)		// 21 WGS 84
		};

		#endregion

		#region constructores / destructores

		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="elipsoide"/>.
		/// </summary>
		/// <param name="a">Semieje mayor en metros.</param>
		/// <param name="f">Inverso del aplanamiento.</param>
		public elipsoide(double a, double f)
		{
			this.a = a;
			this.f = f;
		}

		#endregion
	}
}
