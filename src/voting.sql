create table candidate (c_id integer primary key, candidate_name text, candidate_id text, candidate_party text, deleted integer default 0);
create table vote_master (c_id integer);
