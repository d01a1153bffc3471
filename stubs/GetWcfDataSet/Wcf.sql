-- Head-office tables of the stand-in service (GetWcfDataSet.AccWcfData); created when its SQLite file is missing.
-- card.zt: Y = in use, NJ = valid but not activated (Kargo activation sets Y), GS lost, ZF void, TY stopped. yxq: expiry yyyy-MM-dd ('' = none).
create table card (id text primary key, mid text default '', mc text default '', kl text default '', tel text default '', pid text default '',
  zt text default 'Y', yxq text default '', jfds decimal default 0, syje decimal default 0, sycs decimal default 0, sr text default '', other3 text default '');
create table yw_group (id text primary key, name text default '');
create table yw_lists (id text primary key, pid text, type text default '', valuefield text default '', valuemain text default '', qyvalue text default '',
  value1 decimal default 0, je1 decimal default 0, doandnodo text default '', other1 text default '', ms text default '');
create table vip_lw_lists (pid text, field text, type text default '', value1 text default '');
create table vip_xz_lists (pid text, field text, type text default '', value1 text default '');
create table spgroupmx (id text, parentid text, spno text, ishaveson text default 'N', jg decimal default 0);
create table spgroupmx2 (pid text, spno text, bz text default '', longmc text default '', jg decimal default 0, lsj decimal default 0);
create table vip_pq_lists (id text primary key, pid text, zt text default 'Y');
create table jfdh (onlyid text primary key, parentid text default '', spno text, longmc text default '', lsj decimal default 0, dssl decimal default 0,
  jg decimal default 0, otherje2 decimal default 0, other2 text default '', RowIndex text default '00--00');
create table vouchers (id text primary key, pid text default '', je decimal default 0, zt text default 'Y', onlyid text default '', sc text default '', ny text default '', lsh text default '');
create table bccard (No1 text, ny text, sx text, id text, mid text, mc text, xz text, syje decimal, bcje decimal, bchje decimal, ctime text,
  blr text, czy text, cs decimal default 0, ifdel text default 'N', ifdelyy text default '', onlyid text);
create table vip_sub (guid text, vipid text, mode text, tag text, viptype text, je decimal, je1 decimal, sc text, skj text, sky text, ny text, lsh text, ctime text);
