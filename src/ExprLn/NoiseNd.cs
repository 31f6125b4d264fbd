/*
 * Samples lattice noise in one, two and three dimensions and builds vector results from it. Each
 * sampler floors the input coordinates to find the unit cell and keeps the fractional offsets. It
 * reads the lattice value at each corner it needs through the hash helpers inherited from Noise,
 * then passes the corner block and the offsets to a Plot method for blending. Tile skips blending,
 * Linear and noise read a block two wide, and Special reads a block four wide that starts one cell
 * lower. DNoise3d and DNoise2d call the matching sampler once per output component, shifting the
 * sample point by the previous component's result before each later call.
 */
using System;

namespace ExprLn
{
  /// <summary>
  /// Three-dimensional samplers. Every method is static and reads the Lattice table inherited from
  /// Noise through hush3d.
  /// </summary>
  class Noise3d : Noise
  {
    /// <summary>
    /// Returns the lattice entry for the cell that contains src, with no blending, so the result is
    /// a step function. For example, (2.0, 5.3, -0.4) and (2.9, 5.0, -0.1) both read the entry for
    /// (2, 5, -1).
    /// </summary>
    static public double Tile(p3d src)
    {
      double fl_x = Math.Floor(src.x);
      double fl_y = Math.Floor(src.y);
      double fl_z = Math.Floor(src.z);

      return Lattice[hush3d(fl_x, fl_y, fl_z)];
    }

    static public double Linear(p3d src)
    {
      double fl_x, fl_y, fl_z;
      double[,,] noisecube = new double[2, 2, 2];
      fl_x = Math.Floor(src.x);
      // u, v and w are the offsets inside the cell, each between 0 and 1. For x = -0.25 the floor
      // is -1 and u is 0.75, so negative inputs still start from the lower corner.
      double u = src.x - fl_x;
      fl_y = Math.Floor(src.y);
      double v = src.y - fl_y;
      fl_z = Math.Floor(src.z);
      double w = src.z - fl_z;

      // Index 0 on an axis is the floored coordinate and index 1 is one step higher, in [x, y, z]
      // order. That is the layout the Plot method receives along with u, v and w.
      noisecube[0, 0, 0] = Lattice[hush3d(fl_x, fl_y, fl_z)];
      noisecube[0, 0, 1] = Lattice[hush3d(fl_x, fl_y, fl_z + 1)];
      noisecube[0, 1, 0] = Lattice[hush3d(fl_x, fl_y + 1, fl_z)];
      noisecube[0, 1, 1] = Lattice[hush3d(fl_x, fl_y + 1, fl_z + 1)];
      noisecube[1, 0, 0] = Lattice[hush3d(fl_x + 1, fl_y, fl_z)];
      noisecube[1, 0, 1] = Lattice[hush3d(fl_x + 1, fl_y, fl_z + 1)];
      noisecube[1, 1, 0] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z)];
      noisecube[1, 1, 1] = Lattice[hush3d(fl_x + 1, fl_y + 1, fl_z + 1)];

      // Linear and noise gather the same eight corners and differ only in which Plot method blends
      // them.
      return Plot.Linear3d(noisecube, u, v, w);
    }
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

      // Same corners as Linear, blended by Plot.Wave3d instead of Plot.Linear3d.
      return Plot.Wave3d(noisecube, u, v, w);
    }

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

      // The decrement comes after u, v and w are taken, so the offsets stay relative to the
      // containing cell while the 4x4x4 block starts one cell below it. For x = 2.7 the block
      // covers x = 1, 2, 3 and 4, and the point lies 0.7 of the way from block index 1 to index 2.
      fl_x--;
      fl_y--;
      fl_z--;

      // Block index i on each axis maps to the floored coordinate minus one, plus i. All 64
      // entries are filled before Plot.Special3d reads the block.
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
  /// Two-dimensional counterparts of the Noise3d samplers, reading Lattice through hush2d with the
  /// same cell and offset rules.
  /// </summary>
  class Noise2d : Noise
  {
    /// <summary>
    /// Constant over each unit square. Every point with x in [3, 4) and y in [0, 1) reads the entry
    /// for (3, 0).
    /// </summary>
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

      // The first index is x and the second is y. Index 0 is the floored coordinate and index 1 is
      // one higher.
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

      // Same four corners as Linear, blended by Plot.Wave2d.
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

      // The block is shifted one cell down only after u and v are taken. For y = 0.4 the rows
      // cover y = -1, 0, 1 and 2, and v stays 0.4.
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
  /// One-dimensional samplers that read Lattice through hush1d.
  /// </summary>
  class Noise1d : Noise
  {
    static public double Tile(double src)
    {
      double fl_x = Math.Floor(src);
      // Every src in [n, n+1) returns the same entry.
      return Lattice[hush1d(fl_x)];
    }

    static public double Linear(double src)
    {
      double fl_x, s;
      double[] noisecube = new double[2];
      fl_x = Math.Floor(src);
      // s is the offset inside the cell. For src = 5.25, fl_x is 5, s is 0.25, and the two corners
      // are 5 and 6.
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

      // Same two samples as Linear, blended by Plot.Wave1d.
      return Plot.Wave1d(noisecube, s);
    }
    static public double Special(double src)
    {
      double fl_x, s;
      double[] noisecube = new double[4];
      fl_x = Math.Floor(src);
      s = src - fl_x;

      // For src = 5.25 the four samples are at 4, 5, 6 and 7, and s stays 0.25 relative to cell 5.
      fl_x--;

      noisecube[0] = Lattice[hush1d(fl_x)];
      noisecube[1] = Lattice[hush1d(fl_x + 1)];
      noisecube[2] = Lattice[hush1d(fl_x + 2)];
      noisecube[3] = Lattice[hush1d(fl_x + 3)];

      return Plot.Special1d(noisecube, s);
    }
  }

  /// <summary>
  /// Builds a three-component value from three chained calls to one Noise3d sampler. It does not
  /// derive from Noise and reaches the lattice only through those calls.
  /// </summary>
  class DNoise3d
  {
    static public p3d dnoise(p3d src)
    {
      p3d x = new p3d(src);
      p3d res = new p3d();

      // The first component is sampled at the input point itself.
      res.x = Noise3d.noise(x);

      // Every axis moves by 123.456 plus the value just produced, so res.y depends on res.x. With
      // res.x = 0.5, each coordinate grows by 123.956 before the second call.
      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      x.z += 123.456 + res.x;
      res.y = Noise3d.noise(x);

      // This shift adds onto the first one, so the third sample lies 246.912 + res.x + res.y from
      // src on each axis. Changing the order of these steps changes every later component.
      x.x += 123.456 + res.y;
      x.y += 123.456 + res.y;
      x.z += 123.456 + res.y;
      res.z = Noise3d.noise(x);

      return (res);
    }
    /// <summary>
    /// Same chaining with Noise3d.Tile. Each component is piecewise constant, and the shift depends
    /// on the earlier component's value.
    /// </summary>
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
    /// <summary>
    /// Same chaining as dnoise, but every component comes from Noise3d.Linear.
    /// </summary>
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
    /// <summary>
    /// Same chaining as dnoise, but every component comes from Noise3d.Special, which reads a 4x4x4
    /// block per call.
    /// </summary>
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
  /// Two-component version of DNoise3d. It makes two chained calls and shifts only once.
  /// </summary>
  class DNoise2d
  {
    static public p2d dnoise(p2d src)
    {
      p2d x = new p2d(src);
      p2d res = new p2d();

      res.x = Noise2d.noise(x);

      // Both axes move by 123.456 plus res.x before the second call. With res.x = -0.2, each
      // coordinate grows by 123.256.
      x.x += 123.456 + res.x;
      x.y += 123.456 + res.x;
      res.y = Noise2d.noise(x);

      return (res);
    }
    /// <summary>
    /// Chains Noise2d.Tile, so both components stay constant while the point stays in one unit
    /// square.
    /// </summary>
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
    /// <summary>
    /// Same single shift as dnoise, with both components taken from Noise2d.Linear.
    /// </summary>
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
    /// <summary>
    /// Same single shift as dnoise, with both components taken from Noise2d.Special.
    /// </summary>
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
}
