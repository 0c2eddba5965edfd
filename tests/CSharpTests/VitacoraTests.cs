using System;
using System.IO;
using vitacora;
using Xunit;

// J07: conversions of 004_vitacora against published values.
public class VitacoraTests
{
	// A datum of Lista_datum by name, as 006 picks them.
	static datum Dat(string nombre)
	{
		foreach (datum d in new Lista_datum().Lista)
			if (d.nombre_datum == nombre) return d;
		throw new ArgumentException(nombre);
	}

	[Fact]
	public void GeograficaAUtmYVueltaEnWgs84()
	{
		// CN Tower, 43°38'33.24"N 79°23'13.7"W: zone 17, E 630084, N 4833438 (published example).
		geografica g = new geografica(43 + 38 / 60.0 + 33.24 / 3600, -(79 + 23 / 60.0 + 13.7 / 3600), 0);
		g.Datum = Dat("WGS 1984(Global Definition)");
		utm u = g.dame_utm();
		Assert.Equal(17, u.zona);
		Assert.Equal(630084, u.x, 1.0);
		Assert.Equal(4833438, u.y, 1.0);
		u.Datum = g.Datum;
		geografica v = u.dame_geografica();
		Assert.Equal(g.latitud, v.latitud, 1e-6);
		Assert.Equal(g.longitud, v.longitud, 1e-6);
	}

	[Fact]
	public void UnPuntoDelEcuadorVuelveDeUtm()
	{
		geografica g = new geografica(0, 0, 0);
		g.Datum = Dat("WGS 1984(Global Definition)");
		utm u = g.dame_utm();
		u.Datum = g.Datum;
		geografica v = u.dame_geografica();
		// 0 E is on the edge of zone 31, where the series are good to about a metre.
		Assert.Equal(0, v.latitud, 1e-4);
		Assert.Equal(0, v.longitud, 1e-4);
	}

	[Fact]
	public void CambioDeDatumEd50AWgs84()
	{
		// ED50 (mean, shift -87/-98/-121 m) to WGS 84 the way 006 does it; the expected values
		// are that published shift applied with the standard closed formulas.
		datum ed50 = Dat("European 1950(MEAN FOR Austria, Belgium, Denmark,)");
		datum wgs = Dat("WGS 1984(Global Definition)");
		geografica g = new geografica(40.4, -3.7, 0);
		g.Datum = ed50;
		cartesiana c = g.dame_cartesiana();
		c.Datum = ed50;
		c.cambia_datum(wgs);
		c.Datum = wgs;
		geografica w = c.dame_geografica();
		Assert.Equal(40.3988282, w.latitud, 1e-6);
		Assert.Equal(-3.7012181, w.longitud, 1e-6);
		Assert.Equal(72.975, w.altura, 0.01);
	}

	[Fact]
	public void PuntoDeReferenciaOsgb()
	{
		// Ordnance Survey's worked example: 52°39'27.2531"N 1°43'4.5177"E (Airy 1830) is
		// E 651409.903, N 313177.270 on the National Grid.
		geografica g = new geografica(52.65757, 1.717922, 0);
		g.Datum = Dat("Ordnance Survey Great Britain 1936(England)");
		osgb o = g.dame_osgb(-2, 49, 400000, -100000, 0.9996012717);
		Assert.Equal(651409.903, o.x, 0.05);
		Assert.Equal(313177.270, o.y, 0.05);
	}

	[Fact]
	public void LambertDeSnyder()
	{
		// Snyder's Lambert conformal conic example on Clarke 1866: parallels 33 and 45, origin
		// 23N 96W; 35N 75W gives x 1894410.9, y 1564649.5.
		geografica g = new geografica(35, -75, 0);
		g.Datum = Dat("North American 1927(MEAN FOR CONUS)");
		lambert l = g.dame_lambert(-96, 23, 0, 0, 33, 45);
		Assert.Equal(1894410.9, l.x, 0.2);
		Assert.Equal(1564649.5, l.y, 0.2);
		// A point south of the equator comes back to its latitude.
		geografica s = new geografica(-35, -75, 0);
		s.Datum = g.Datum;
		l = s.dame_lambert(-96, 23, 0, 0, 33, 45);
		l.Datum = g.Datum;
		Assert.Equal(-35, l.dame_geografica().latitud, 1e-9);
	}

	[Fact]
	public void MercatorDeSnyder()
	{
		// Snyder's Mercator example on Clarke 1866, central meridian 180W: 35N 75W gives
		// x 11688673.7, y 4139145.6. The code measures longitude from x = 0, so 75W is 105.
		geografica g = new geografica(35, 105, 0);
		g.Datum = Dat("North American 1927(MEAN FOR CONUS)");
		mercator m = g.dame_mercator();
		Assert.Equal(11688673.7, m.x, 0.2);
		Assert.Equal(4139145.6, m.y, 0.2);
		// A point south of the equator comes back to its latitude.
		geografica s = new geografica(-35, 105, 0);
		s.Datum = g.Datum;
		m = s.dame_mercator();
		m.Datum = g.Datum;
		Assert.Equal(-35, m.dame_geografica().latitud, 1e-9);
	}

	[Fact]
	public void MaiinEscribeSuPuntoUtm()
	{
		TextWriter antes = Console.Out;
		StringWriter salida = new StringWriter();
		Console.SetOut(salida);
		try { maiin.Main(new string[0]); }
		finally { Console.SetOut(antes); }
		Assert.StartsWith("UTM x=", salida.ToString());
		Assert.Contains("zona=35", salida.ToString());
	}
}
