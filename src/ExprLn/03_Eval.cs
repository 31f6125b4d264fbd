using System;

namespace ExprLn
{
  /// <summary>
  /// Samples lattice noise at 3D points. Each method floors the point to its cell and takes the
  /// fractions u, v, w, which are always in [0,1). A cell corner is read as Lattice[hush3d(...)],
  /// so equal corners in neighbouring cells return the same value.
  /// </summary>
  class Noise3d : Noise
  {
    /// <summary>
    /// Returns the value of the cell's lower corner only, so the result is constant across each
    /// unit cube and jumps at integer boundaries.
    /// </summary>
    static public double Tile(p3d src)
    {
      double fl_x = Math.Floor(src.x);
      double fl_y = Math.Floor(src.y);
      double fl_z = Math.Floor(src.z);

      return Lattice[hush3d(fl_x, fl_y, fl_z)];
    }

    /// <summary>
    /// Blends the 8 corners of the cell by u, v, w. Index order is [x,y,z], with 0 for the floored
    /// corner and 1 for the corner one step up.
    /// </summary>
    static public double Linear(p3d src)
    {
      double fl_x, fl_y, fl_z;
      double[,,] noisecube = new double[2, 2, 2];
      fl_x = Math.Floor(src.x);
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;
      fl_z = Math.Floor(src.z);
      double w = src.z - fl_z;

      noisecube[0, 0, 0] = Lattice[hush3d(fl_x, fl_y, fl_z)];
      noisecube[0, 0, 1] = Lattice[hush3d(fl_x, fl_y, fl_z + 1)];
      noisecube[0, 1, 0] = Lattice[hush3d(fl_x, fl_y + 1, fl_z)];
      noisecube[0, 1, 1] = Lattice[hush3d(fl_x, fl_y + 1, fl_z + 1)];
      noisecube[1, 0, 0] = Lattice[hush3d(fl_x + 1, fl_y, fl_z)];
      noisecube[1, 0, 1] = Lattice[hush3d(fl_x + 1, fl_y, fl_z + 1)];
      noisecube[1, 1, 0] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z)];
      noisecube[1, 1, 1] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z + 1)];

      return Plot.Linear3d(noisecube, u, v, w);
    }
    /// <summary>
    /// Reads the same 8 corners as Linear but passes them to Plot.Wave3d instead.
    /// </summary>
    static public double noise(p3d src)
    {
      double fl_x, fl_y, fl_z;
      double[,,] noisecube = new double[2, 2, 2];
      fl_x = Math.Floor(src.x);
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;
      fl_z = Math.Floor(src.z);
      double w = src.z - fl_z;

      noisecube[0, 0, 0] = Lattice[hush3d(fl_x, fl_y, fl_z)];
      noisecube[0, 0, 1] = Lattice[hush3d(fl_x, fl_y, fl_z + 1)];
      noisecube[0, 1, 0] = Lattice[hush3d(fl_x, fl_y + 1, fl_z)];
      noisecube[0, 1, 1] = Lattice[hush3d(fl_x, fl_y + 1, fl_z + 1)];
      noisecube[1, 0, 0] = Lattice[hush3d(fl_x + 1, fl_y, fl_z)];
      noisecube[1, 0, 1] = Lattice[hush3d(fl_x + 1, fl_y, fl_z + 1)];
      noisecube[1, 1, 0] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z)];
      noisecube[1, 1, 1] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z + 1)];

      return Plot.Wave3d(noisecube, u, v, w);
    }

    /// <summary>
    /// Uses a 4x4x4 window of corners so the interpolation can see one extra lattice point on each
    /// side of the cell.
    /// </summary>
    static public double Special(p3d src)
    {
      double fl_x, fl_y, fl_z;
      double[,,] noisecube = new double[4, 4, 4];
      fl_x = Math.Floor(src.x);
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;
      fl_z = Math.Floor(src.z);
      double w = src.z - fl_z;

      // Moving the base back by one puts the cell that holds the point at window indices 1 and 2.
      // For example, x = 2.3 gives a window over x = 1..4, with u = 0.3 measured from index 1.
      // Keep this shift and the +0..+3 offsets together.
      fl_x--;
      fl_y--;
      fl_z--;

      noisecube[0, 0, 0] = Lattice[hush3d(fl_x, fl_y, fl_z)];
      noisecube[0, 0, 1] = Lattice[hush3d(fl_x, fl_y, fl_z + 1)];
      noisecube[0, 0, 2] = Lattice[hush3d(fl_x, fl_y, fl_z + 2)];
      noisecube[0, 0, 3] = Lattice[hush3d(fl_x, fl_y, fl_z + 3)];
      noisecube[0, 1, 0] = Lattice[hush3d(fl_x, fl_y + 1, fl_z)];
      noisecube[0, 1, 1] = Lattice[hush3d(fl_x, fl_y + 1, fl_z + 1)];
      noisecube[0, 1, 2] = Lattice[hush3d(fl_x, fl_y + 1, fl_z + 2)];
      noisecube[0, 1, 3] = Lattice[hush3d(fl_x, fl_y + 1, fl_z + 3)];
      noisecube[0, 2, 0] = Lattice[hush3d(fl_x, fl_y + 2, fl_z)];
      noisecube[0, 2, 1] = Lattice[hush3d(fl_x, fl_y + 2, fl_z + 1)];
      noisecube[0, 2, 2] = Lattice[hush3d(fl_x, fl_y + 2, fl_z + 2)];
      noisecube[0, 2, 3] = Lattice[hush3d(fl_x, fl_y + 2, fl_z + 3)];
      noisecube[0, 3, 0] = Lattice[hush3d(fl_x, fl_y + 3, fl_z)];
      noisecube[0, 3, 1] = Lattice[hush3d(fl_x, fl_y + 3, fl_z + 1)];
      noisecube[0, 3, 2] = Lattice[hush3d(fl_x, fl_y + 3, fl_z + 2)];
      noisecube[0, 3, 3] = Lattice[hush3d(fl_x, fl_y + 3, fl_z + 3)];
      noisecube[1, 0, 0] = Lattice[hush3d(fl_x + 1, fl_y, fl_z)];
      noisecube[1, 0, 1] = Lattice[hush3d(fl_x + 1, fl_y, fl_z + 1)];
      noisecube[1, 0, 2] = Lattice[hush3d(fl_x + 1, fl_y, fl_z + 2)];
      noisecube[1, 0, 3] = Lattice[hush3d(fl_x + 1, fl_y, fl_z + 3)];
      noisecube[1, 1, 0] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z)];
      noisecube[1, 1, 1] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z + 1)];
      noisecube[1, 1, 2] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z + 2)];
      noisecube[1, 1, 3] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z + 3)];
      noisecube[1, 2, 0] = Lattice[hush3d(fl_x + 1, fl_y + 2, fl_z)];
      noisecube[1, 2, 1] = Lattice[hush3d(fl_x + 1, fl_y + 2, fl_z + 1)];
      noisecube[1, 2, 2] = Lattice[hush3d(fl_x + 1, fl_y + 2, fl_z + 2)];
      noisecube[1, 2, 3] = Lattice[hush3d(fl_x + 1, fl_y + 2, fl_z + 3)];
      noisecube[1, 3, 0] = Lattice[hush3d(fl_x + 1, fl_y + 3, fl_z)];
      noisecube[1, 3, 1] = Lattice[hush3d(fl_x + 1, fl_y + 3, fl_z + 1)];
      noisecube[1, 3, 2] = Lattice[hush3d(fl_x + 1, fl_y + 3, fl_z + 2)];
      noisecube[1, 3, 3] = Lattice[hush3d(fl_x + 1, fl_y + 3, fl_z + 3)];
      noisecube[2, 0, 0] = Lattice[hush3d(fl_x + 2, fl_y, fl_z)];
      noisecube[2, 0, 1] = Lattice[hush3d(fl_x + 2, fl_y, fl_z + 1)];
      noisecube[2, 0, 2] = Lattice[hush3d(fl_x + 2, fl_y, fl_z + 2)];
      noisecube[2, 0, 3] = Lattice[hush3d(fl_x + 2, fl_y, fl_z + 3)];
      noisecube[2, 1, 0] = Lattice[hush3d(fl_x + 2, fl_y + 1, fl_z)];
      noisecube[2, 1, 1] = Lattice[hush3d(fl_x + 2, fl_y + 1, fl_z + 1)];
      noisecube[2, 1, 2] = Lattice[hush3d(fl_x + 2, fl_y + 1, fl_z + 2)];
      noisecube[2, 1, 3] = Lattice[hush3d(fl_x + 2, fl_y + 1, fl_z + 3)];
      noisecube[2, 2, 0] = Lattice[hush3d(fl_x + 2, fl_y + 2, fl_z)];
      noisecube[2, 2, 1] = Lattice[hush3d(fl_x + 2, fl_y + 2, fl_z + 1)];
      noisecube[2, 2, 2] = Lattice[hush3d(fl_x + 2, fl_y + 2, fl_z + 2)];
      noisecube[2, 2, 3] = Lattice[hush3d(fl_x + 2, fl_y + 2, fl_z + 3)];
      noisecube[2, 3, 0] = Lattice[hush3d(fl_x + 2, fl_y + 3, fl_z)];
      noisecube[2, 3, 1] = Lattice[hush3d(fl_x + 2, fl_y + 3, fl_z + 1)];
      noisecube[2, 3, 2] = Lattice[hush3d(fl_x + 2, fl_y + 3, fl_z + 2)];
      noisecube[2, 3, 3] = Lattice[hush3d(fl_x + 2, fl_y + 3, fl_z + 3)];
      noisecube[3, 0, 0] = Lattice[hush3d(fl_x + 3, fl_y, fl_z)];
      noisecube[3, 0, 1] = Lattice[hush3d(fl_x + 3, fl_y, fl_z + 1)];
      noisecube[3, 0, 2] = Lattice[hush3d(fl_x + 3, fl_y, fl_z + 2)];
      noisecube[3, 0, 3] = Lattice[hush3d(fl_x + 3, fl_y, fl_z + 3)];
      noisecube[3, 1, 0] = Lattice[hush3d(fl_x + 3, fl_y + 1, fl_z)];
      noisecube[3, 1, 1] = Lattice[hush3d(fl_x + 3, fl_y + 1, fl_z + 1)];
      noisecube[3, 1, 2] = Lattice[hush3d(fl_x + 3, fl_y + 1, fl_z + 2)];
      noisecube[3, 1, 3] = Lattice[hush3d(fl_x + 3, fl_y + 1, fl_z + 3)];
      noisecube[3, 2, 0] = Lattice[hush3d(fl_x + 3, fl_y + 2, fl_z)];
      noisecube[3, 2, 1] = Lattice[hush3d(fl_x + 3, fl_y + 2, fl_z + 1)];
      noisecube[3, 2, 2] = Lattice[hush3d(fl_x + 3, fl_y + 2, fl_z + 2)];
      noisecube[3, 2, 3] = Lattice[hush3d(fl_x + 3, fl_y + 2, fl_z + 3)];
      noisecube[3, 3, 0] = Lattice[hush3d(fl_x + 3, fl_y + 3, fl_z)];
      noisecube[3, 3, 1] = Lattice[hush3d(fl_x + 3, fl_y + 3, fl_z + 1)];
      noisecube[3, 3, 2] = Lattice[hush3d(fl_x + 3, fl_y + 3, fl_z + 2)];
      noisecube[3, 3, 3] = Lattice[hush3d(fl_x + 3, fl_y + 3, fl_z + 3)];

      return Plot.Special3d(noisecube, u, v, w);
    }
  }

  /// <summary>
  /// The 2D counterpart of Noise3d, with the same cell, corner and window rules.
  /// </summary>
  class Noise2d : Noise
  {
    static public double Tile(p2d src)
    {
      double fl_x = Math.Floor(src.x);
      double fl_y = Math.Floor(src.y);

      return Lattice[hush2d(fl_x, fl_y)];
    }

    static public double Linear(p2d src)
    {
      double fl_x, fl_y;
      double[,] noisecube = new double[2, 2];
      fl_x = Math.Floor(src.x);
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;

      noisecube[0, 0] = Lattice[hush2d(fl_x, fl_y)];
      noisecube[0, 1] = Lattice[hush2d(fl_x, fl_y + 1)];
      noisecube[1, 0] = Lattice[hush2d(fl_x + 1, fl_y)];
      noisecube[1, 1] = Lattice[hush2d(fl_x + 1, fl_y + 1)];

      return Plot.Linear2d(noisecube, u, v);
    }
    static public double noise(p2d src)
    {
      double fl_x, fl_y;
      double[,] noisecube = new double[2, 2];
      fl_x = Math.Floor(src.x);
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;

      noisecube[0, 0] = Lattice[hush2d(fl_x, fl_y)];
      noisecube[0, 1] = Lattice[hush2d(fl_x, fl_y + 1)];
      noisecube[1, 0] = Lattice[hush2d(fl_x + 1, fl_y)];
      noisecube[1, 1] = Lattice[hush2d(fl_x + 1, fl_y + 1)];

      return Plot.Wave2d(noisecube, u, v);
    }
    
    static public double Special(p2d src)
    {
      double fl_x, fl_y;
      double[,] noisecube = new double[4, 4];
      fl_x = Math.Floor(src.x);
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;

      // Shifts the base so the cell that holds the point sits at indices 1 and 2 of the 4x4
      // window.
      fl_x--;
      fl_y--;

      noisecube[0, 0] = Lattice[hush2d(fl_x, fl_y)];
      noisecube[0, 1] = Lattice[hush2d(fl_x, fl_y + 1)];
      noisecube[0, 2] = Lattice[hush2d(fl_x, fl_y + 2)];
      noisecube[0, 3] = Lattice[hush2d(fl_x, fl_y + 3)];
      noisecube[1, 0] = Lattice[hush2d(fl_x + 1, fl_y)];
      noisecube[1, 1] = Lattice[hush2d(fl_x + 1, fl_y + 1)];
      noisecube[1, 2] = Lattice[hush2d(fl_x + 1, fl_y + 2)];
      noisecube[1, 3] = Lattice[hush2d(fl_x + 1, fl_y + 3)];
      noisecube[2, 0] = Lattice[hush2d(fl_x + 2, fl_y)];
      noisecube[2, 1] = Lattice[hush2d(fl_x + 2, fl_y + 1)];
      noisecube[2, 2] = Lattice[hush2d(fl_x + 2, fl_y + 2)];
      noisecube[2, 3] = Lattice[hush2d(fl_x + 2, fl_y + 3)];
      noisecube[3, 0] = Lattice[hush2d(fl_x + 3, fl_y)];
      noisecube[3, 1] = Lattice[hush2d(fl_x + 3, fl_y + 1)];
      noisecube[3, 2] = Lattice[hush2d(fl_x + 3, fl_y + 2)];
      noisecube[3, 3] = Lattice[hush2d(fl_x + 3, fl_y + 3)];

      return Plot.Special2d(noisecube, u, v);
    }
  }

  /// <summary>
  /// The 1D counterpart. Here s is the fraction of src within its unit interval.
  /// </summary>
  class Noise1d : Noise
  {
    /// <summary>
    /// Returns a step function: one lattice value per unit interval.
    /// </summary>
    static public double Tile(double src)
    {
      double fl_x = Math.Floor(src);
      return Lattice[hush1d(fl_x)];
    }

    static public double Linear(double src)
    {
      double fl_x, s;
      double[] noisecube = new double[2];
      fl_x = Math.Floor(src);
      s = src - fl_x;

      noisecube[0] = Lattice[hush1d(fl_x)];
      noisecube[1] = Lattice[hush1d(fl_x + 1)];

      return Plot.Linear1d(noisecube, s);
    }
    static public double noise(double src)
    {
      double fl_x, s;
      double[] noisecube = new double[2];
      fl_x = Math.Floor(src);
      s = src - fl_x;

      noisecube[0] = Lattice[hush1d(fl_x)];
      noisecube[1] = Lattice[hush1d(fl_x + 1)];

      return Plot.Wave1d(noisecube, s);
    }
    static public double Special(double src)
    {
      double fl_x, s;
      double[] noisecube = new double[4];
      fl_x = Math.Floor(src);
      s = src - fl_x;

      // Shifts the base so samples 1 and 2 bracket src and samples 0 and 3 are the outer
      // neighbours. For example, src = 5.5 reads x = 4, 5, 6, 7 with s = 0.5.
      fl_x--;

      noisecube[0] = Lattice[hush1d(fl_x)];
      noisecube[1] = Lattice[hush1d(fl_x + 1)];
      noisecube[2] = Lattice[hush1d(fl_x + 2)];
      noisecube[3] = Lattice[hush1d(fl_x + 3)];

      return Plot.Special1d(noisecube, s);
    }
  }

  /// <summary>
  /// Builds a 3D vector from three samples of the matching Noise3d method. Each later sample is
  /// taken at a point shifted by 123.456 plus the previous component. Because of this, the
  /// components are computed in order x, y, z, and changing one changes the ones after it.
  /// </summary>
  class DNoise3d
  {
    static public p3d dnoise(p3d src)
    {
      // Works on a copy so the caller's point is not changed by the shifts below.
      p3d x = new p3d(src);
      p3d res = new p3d();

      res.x = Noise3d.noise(x);

      // The fixed 123.456 moves the next sample away from the same lattice cells, and adding res.x
      // makes the offset depend on the first result.
      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      x.z += 123.456 + res.x;
      res.y = Noise3d.noise(x);

      // The shift adds to the first one, so the z sample sits about 2 × 123.456 from src plus both
      // earlier results.
      x.x += 123.456 + res.y;
      x.y += 123.456 + res.y;
      x.z += 123.456 + res.y;
      res.z = Noise3d.noise(x);

      return (res);
    }
    static public p3d Tile(p3d src)
    {
      p3d x = new p3d(src);
      p3d res = new p3d();

      res.x = Noise3d.Tile(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      x.z += 123.456 + res.x;
      res.y = Noise3d.Tile(x);

      x.x += 123.456 + res.y;
      x.y += 123.456 + res.y;
      x.z += 123.456 + res.y;
      res.z = Noise3d.Tile(x);

      return (res);
    }
    static public p3d Linear(p3d src)
    {
      p3d x = new p3d(src);
      p3d res = new p3d();

      res.x = Noise3d.Linear(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      x.z += 123.456 + res.x;
      res.y = Noise3d.Linear(x);

      x.x += 123.456 + res.y;
      x.y += 123.456 + res.y;
      x.z += 123.456 + res.y;
      res.z = Noise3d.Linear(x);

      return (res);
    }
    static public p3d Special(p3d src)
    {
      p3d x = new p3d(src);
      p3d res = new p3d();

      res.x = Noise3d.Special(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      x.z += 123.456 + res.x;
      res.y = Noise3d.Special(x);

      x.x += 123.456 + res.y;
      x.y += 123.456 + res.y;
      x.z += 123.456 + res.y;
      res.z = Noise3d.Special(x);

      return (res);
    }
  }

  /// <summary>
  /// The 2D vector form: the y component is sampled at src shifted by 123.456 plus the x result on
  /// both axes.
  /// </summary>
  class DNoise2d
  {
    static public p2d dnoise(p2d src)
    {
      p2d x = new p2d(src);
      p2d res = new p2d();

      res.x = Noise2d.noise(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      res.y = Noise2d.noise(x);

      return (res);
    }
    static public p2d Tile(p2d src)
    {
      p2d x = new p2d(src);
      p2d res = new p2d();

      res.x = Noise2d.Tile(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      res.y = Noise2d.Tile(x);

      return (res);
    }
    static public p2d Linear(p2d src)
    {
      p2d x = new p2d(src);
      p2d res = new p2d();

      res.x = Noise2d.Linear(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      res.y = Noise2d.Linear(x);

      return (res);
    }
    static public p2d Special(p2d src)
    {
      p2d x = new p2d(src);
      p2d res = new p2d();

      res.x = Noise2d.Special(x);

      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      res.y = Noise2d.Special(x);

      return (res);
    }
  }

  /// <summary>
  /// Base class for stack operations. Named functions register a factory in oplist through their
  /// static constructors.
  /// </summary>
  class Op
  {
    static System.Collections.Generic.Dictionary<string, Func<Op>> oplist;
    /// <summary>
    /// Each new instance below only forces that class's static constructor to run, and that
    /// constructor calls Entry. The dictionary must be assigned before the first of these. A static
    /// constructor runs once per type, so a second call to InitTable leaves oplist empty.
    /// </summary>
    static public void InitTable()
    {
      oplist = new System.Collections.Generic.Dictionary<string, Func<Op>>();
      new OprFuncEr();
      new OprFuncErs();
      new OprFuncErp();
      new OprFuncErp_P();
      new OprFuncErp_N();
      new OprFuncErp_M();
      new OprFuncPi();
      new OprFunc_E();
      new OprFuncSgn();
      new OprFuncAbs();
      new OprFuncFloor();
      new OprFuncCeil();
      new OprFuncTrunc();
      new OprFuncPeriod();
      new OprFuncMax();
      new OprFuncMin();
      new OprFuncSum();
      new OprFuncSum2();
      new OprFuncMean();
      new OprFuncSnap();
      new OprFuncClip();
      new OprFuncClip1();
      new OprFuncTval();
      new OprFuncBlend();
      new OprFuncBlend2();
      new OprFuncBlend3();
      new OprFuncBlendw();
      new OprFuncCpr();
      new OprFuncIf();
      new OprFuncTris();
      new OprFuncSeg();
      new OprFuncSegCC();
      new OprFuncSegCO();
      new OprFuncSegOC();
      new OprFuncSegOO();
      new OprFuncIx();
      new OprFuncIxv();
      new OprFuncIxv_T();
      new OprFuncIxv_L();
      new OprFuncIxv_S();
      new OprFuncIxv_SO();
      new OprFuncZero();
      new OprFuncOne();
      new OprFuncFront();
      new OprFuncRear();
      new OprFuncLT();
      new OprFuncLE();
      new OprFuncGT();
      new OprFuncGE();
      new OprFuncEQ();
      new OprFuncNE();
      new OprFuncNot();
      new OprFuncUni();
      new OprFuncPlusP();
      new OprFuncMInusP();
      new OprFuncZeroP();
      new OprFuncEvenP();
      new OprFuncOddP();
      new OprFuncRand();
      new OprFuncWR();
      new OprFuncRD();
      new OprFuncSq();
      new OprFuncCub();
      new OprFuncSqrt();
      new OprFuncPow();
      new OprFuncExp();
      new OprFuncLog();
      new OprFuncLog10();
      new OprFuncDet2();
      new OprFuncDet3();
      new OprFuncDet2P();
      new OprFuncDet3P();
      new OprFuncDeg();
      new OprFuncRad();
      new OprFuncSin();
      new OprFuncCos();
      new OprFuncTan();
      new OprFuncSec();
      new OprFuncCosec();
      new OprFuncCotan();
      new OprFuncAsin();
      new OprFuncAcos();
      new OprFuncAtan();
      new OprFuncAtan2();
      new OprFuncSinh();
      new OprFuncCosh();
      new OprFuncTanh();
      new OprFuncAsinh();
      new OprFuncAcosh();
      new OprFuncAtanh();
      new OprFuncNoise1D();
      new OprFuncNoise1D_T();
      new OprFuncNoise1D_L();
      new OprFuncNoise1D_S();
      new OprFuncNoise2D();
      new OprFuncNoise2D_T();
      new OprFuncNoise2d_L();
      new OprFuncNoise2D_S();
      new OprFuncNoise3D();
      new OprFuncNose3D_T();
      new OprFuncNoise3D_L();
      new OprFuncNoise3D_S();
      new OprFuncTurb1D();
      new OprFuncTurb1D_T();
      new OprFuncTurb1D_L();
      new OprFuncTurb1D_S();
      new OprFuncTurb2D();
      new OprFuncTurb2D_T();
      new OprFuncTurb2D_L();
      new OprFuncTurb2D_S();
      new OprFuncTurb3D();
      new OprFuncTurb3D_T();
      new OprFuncTurb3D_L();
      new OprFuncTurb3D_S();
      new OprFuncWaveSaw();
      new OprFuncWaveTri();
      new OprFuncWaveRect();
      new OprFuncWavePWM();
      new OprFuncStairU();
      new OprFuncStairV();
      new OprFuncPlC();
      new OprFuncPlX();
      new OprFuncPlY();
      new OprFuncPlZ();
      new OprFuncPltX();
      new OprFuncPltY();
      new OprFuncPltZ();
      new OprFuncPllX();
      new OprFuncPllY();
      new OprFuncPllZ();
    }

    /// <summary>
    /// Dictionary.Add throws on a duplicate name, so two classes that register the same name make
    /// InitTable fail.
    /// </summary>
    static public void Entry(string name, Func<Op> p)
    {
      oplist.Add(name, p);
    }

    /// <summary>
    /// Returns a fresh Op for each call, or null when the name is not registered. Callers must
    /// check for null.
    /// </summary>
    static public Op Create(string name)
    {
      if (oplist.ContainsKey(name))
      {
        return (oplist[name]());
      }

      return (null);
    }

    /// <summary>
    /// The base count is 0 and its setter discards values. Registered functions override it with an
    /// auto-property.
    /// </summary>
    public virtual int paramcount { get { return 0; } set { } }
    /// <summary>
    /// Operators pop their arguments and push their result. Returning false stops evaluation, which
    /// only OprEnd does.
    /// </summary>
    public virtual bool Eval(System.Collections.Generic.Stack<double> stack) { return true; }

    /// <summary>
    /// The point index is on top of the stack. When pcount &gt; 1, a point-list number lies below
    /// it and is mapped through PointsArrayIndex; otherwise list 0 is used.
    /// </summary>
    protected p3d pl_index(System.Collections.Generic.Stack<double> stack, int pcount)
    {
      double n = stack.Pop();

      int pl = pcount > 1 ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;

      p3d[] pt = Expr.PointsArray[pl];
      int t = pt.Length;

      // Wraps n into [0, t) for both signs. With t = 4: n = 5 gives i = 1, n = -1 gives i = 3.
      int i = (int)(n - Math.Floor(n / t) * t);

      return pt[i];
    }

    /// <summary>
    /// Takes a parameter p on top of the stack and maps it across the list. The list is chosen the
    /// same way as in pl_index.
    /// </summary>
    protected p3d plt_index(System.Collections.Generic.Stack<double> stack, int pcount)
    {
      double p = stack.Pop();

      int r = pcount > 1 ? Expr.PointsArrayIndex((int)stack.Pop()) : 0;

      p3d[] pt = Expr.PointsArray[r];
      int t = pt.Length;

      // Clamps p to [0,1] so i stays within 0..t-1.
      if (p < 0) p = 0;
      else if (p > 1) p = 1;

      // The index is truncated, so the last point is only reached at p = 1. With t = 5: p = 0.5
      // gives 2, p = 0.99 gives 3, and p = 1 gives 4.
      int i = (int)(p * (t - 1));

      return pt[i];
    }
  }

  #region Op基本クラス

  /// <summary>
  /// Ends evaluation. Peek leaves the result on the stack for the caller.
  /// </summary>
  class OprEnd : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double top = stack.Peek();

      // An infinite or NaN final result raises an exception instead of being returned.
      if (Double.IsInfinity(top) || Double.IsNaN(top))
      {
        throw new Exception("オーバーフロー");
      }

      return (false);
    }
  }

  class OprDrop : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Pop();
      return (true);
    }
  }

  class OprNeg : Op //符号反転
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(-stack.Pop());
      return (true);
    }
  }

  #region 四則演算子・剰余

  class OprAdd : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(stack.Pop() + stack.Pop());
      return (true);
    }
  }

  class OprSub : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      // The right operand was pushed last, so it is popped first. The same order applies to Div
      // and Mod.
      double vy = stack.Pop();
      stack.Push(stack.Pop() - vy);
      return (true);
    }
  }

  class OprMul : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(stack.Pop() * stack.Pop());
      return (true);
    }
  }

  class OprDiv : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop();
      // Division by zero gives an infinity or NaN here, not an exception. OprEnd or the ER
      // functions deal with it later.
      stack.Push(stack.Pop() / vy);
      return (true);
    }
  }

  class OprMod : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop();
      // The C# % operator keeps the sign of the left operand: -5 % 3 is -2.
      stack.Push(stack.Pop() % vy);
      return (true);
    }
  }

  #endregion

  #region 比較・論理演算子

  class OprLT : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      // Comparisons push 1.0 when the relation holds and 0.0 when it does not. Every comparison
      // with NaN is false, so NaN gives 0.0 in all of them except NE.
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx < vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprLE : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx <= vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprGT : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx > vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprGE : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx >= vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprEQ : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx == vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprNE : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      stack.Push((vx != vy) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprNot : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      // Maps 0.0 to 1.0 and any other value, including NaN, to 0.0.
      stack.Push((vx == 0.0) ? 1.0 : 0.0);
      return (true);
    }
  }

  class OprOr : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      // Any nonzero operand, including NaN, counts as nonzero.
      stack.Push((vx == 0.0 && vy == 0.0) ? 0.0 : 1.0);
      return (true);
    }
  }

  class OprAnd : Op
  {
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vy = stack.Pop(), vx = stack.Pop();
      // The result is 1.0 only when both operands are nonzero.
      stack.Push((vx == 0.0 || vy == 0.0) ? 0.0 : 1.0);
      return (true);
    }
  }

  #endregion

  #endregion

  #region 定数・変数

  class OprIntVal : Op
  {
    private long val;

    public OprIntVal(long val)
    {
      this.val = val;
    }

    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      // A long larger than 2^53 in magnitude loses precision when converted to double.
      stack.Push(Convert.ToDouble(val));
      return (true);
    }
  }

  class OprFltVal : Op
  {
    private double val;

    public OprFltVal(double val)
    {
      this.val = val;
    }

    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      stack.Push(val);
      return (true);
    }
  }

  #endregion

  #region 特殊関数

  /// <summary>
  /// ER(x) replaces an infinite or NaN x with 0 and passes finite values through unchanged.
  /// </summary>
  class OprFuncEr : Op
  {
    static OprFuncEr()
    {
      Entry("ER", Create);
    }

    static Op Create()
    {
      return (new OprFuncEr());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double n = stack.Pop();

      if (Double.IsInfinity(n) || Double.IsNaN(n))
      {
        n = 0.0;
      }

      stack.Push(n);
      return (true);
    }
  }

  /// <summary>
  /// Arguments are ERS(x, negInf, nan, posInf), so posInf is on top of the stack and is popped
  /// first. Each kind of non-finite x is replaced by its own value, and finite x is passed through.
  /// </summary>
  class OprFuncErs : Op
  {
    static OprFuncErs()
    {
      Entry("ERS", Create);
    }

    static Op Create()
    {
      return (new OprFuncErs());
    }
    public override int paramcount { get; set; } = 4;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double np, nm, na, n;

      np = stack.Pop();
      nm = stack.Pop();
      na = stack.Pop();
      n = stack.Pop();

      if (Double.IsNegativeInfinity(n))
      {
        n = na;
      }
      else if (Double.IsNaN(n))
      {
        n = nm;
      }
      else if (Double.IsPositiveInfinity(n))
      {
        n = np;
      }

      stack.Push(n);
      return (true);
    }
  }

  /// <summary>
  /// Pushes 1.0 when the argument is infinite or NaN, else 0.0.
  /// </summary>
  class OprFuncErp : Op
  {
    static OprFuncErp()
    {
      Entry("ERP", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsInfinity(vx) || Double.IsNaN(vx) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// Pushes 1.0 only for positive infinity.
  /// </summary>
  class OprFuncErp_P : Op
  {
    static OprFuncErp_P()
    {
      Entry("ERP_P", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp_P());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsPositiveInfinity(vx) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// Despite its letter, this one tests for NaN.
  /// </summary>
  class OprFuncErp_N : Op
  {
    static OprFuncErp_N()
    {
      Entry("ERP_N", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp_N());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsNaN(vx) ? 1.0 : 0.0);
      return (true);
    }
  }

  /// <summary>
  /// Pushes 1.0 only for negative infinity. base.Eval leaves the stack unchanged and returns true.
  /// </summary>
  class OprFuncErp_M : Op
  {
    static OprFuncErp_M()
    {
      Entry("ERP_M", Create);
    }

    static Op Create()
    {
      return (new OprFuncErp_M());
    }
    public override int paramcount { get; set; } = 1;
    public override bool Eval(System.Collections.Generic.Stack<double> stack)
    {
      double vx = stack.Pop();
      stack.Push(Double.IsNegativeInfinity(vx) ? 1.0 : 0.0);
      return (base.Eval(stack));
    }
  }

  #endregion
}
